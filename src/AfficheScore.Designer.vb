<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AfficheScore
  Inherits System.Windows.Forms.Form

  'Form remplace la méthode Dispose pour nettoyer la liste des composants.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Requise par le Concepteur Windows Form
  Private components As System.ComponentModel.IContainer

  'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
  'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
  'Ne la modifiez pas à l'aide de l'éditeur de code.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.ListScore = New System.Windows.Forms.ListView()
    Me.Joueur = New System.Windows.Forms.ColumnHeader()
    Me.MVT = New System.Windows.Forms.ColumnHeader()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'ListScore
    '
    Me.ListScore.BackColor = System.Drawing.SystemColors.Control
    Me.ListScore.Columns.Add(Me.Joueur)
    Me.ListScore.Columns.Add(Me.MVT)
    Me.ListScore.Location = New System.Drawing.Point(4, 21)
    Me.ListScore.Name = "ListScore"
    Me.ListScore.Size = New System.Drawing.Size(233, 255)
    Me.ListScore.TabIndex = 0
    Me.ListScore.View = System.Windows.Forms.View.Details
    '
    'Joueur
    '
    Me.Joueur.Text = "ColumnHeader"
    Me.Joueur.Width = 120
    '
    'MVT
    '
    Me.MVT.Text = "ColumnHeader"
    Me.MVT.Width = 60
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(67, 299)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(80, 20)
    Me.Button1.TabIndex = 1
    Me.Button1.Text = "Button1"
    '
    'AfficheScore
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.AutoScroll = True
    Me.BackColor = System.Drawing.SystemColors.AppWorkspace
    Me.ClientSize = New System.Drawing.Size(240, 320)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.ListScore)
    Me.ForeColor = System.Drawing.SystemColors.AppWorkspace
    Me.Location = New System.Drawing.Point(0, 0)
    Me.Name = "AfficheScore"
    Me.Text = "TableauScore"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ListScore As System.Windows.Forms.ListView
  Friend WithEvents Joueur As System.Windows.Forms.ColumnHeader
  Friend WithEvents MVT As System.Windows.Forms.ColumnHeader
  Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
