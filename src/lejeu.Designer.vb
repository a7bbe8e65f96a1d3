<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class lejeu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.gagne = New System.Windows.Forms.Timer()
        Me.chrono = New System.Windows.Forms.Timer()
        Me.TimerFeux = New System.Windows.Forms.Timer()
        Me.Sip = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'chrono
        '
        Me.chrono.Interval = 1000
        '
        'TimerFeux
        '
        Me.TimerFeux.Interval = 1000
        '
        'lejeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.HotTrack
        Me.ClientSize = New System.Drawing.Size(321, 242)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "lejeu"
        Me.Text = "lejeu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gagne As System.Windows.Forms.Timer
    Friend WithEvents chrono As System.Windows.Forms.Timer
    Friend WithEvents TimerFeux As System.Windows.Forms.Timer
    Friend WithEvents Sip As Microsoft.WindowsCE.Forms.InputPanel

End Class
