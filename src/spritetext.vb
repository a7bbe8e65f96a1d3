''' <summary>
''' Draws a string in aqua at sx/sy and erases it by copying background pixels back over it. Animate
''' saves the position and the text, so Effacetext can measure the old string and clear where it was
''' drawn, even after the text or position has changed. The font is 12-point bold generic sans-serif
''' unless one is passed in.
''' </summary>
Public Class SpriteText
    Public text As String = ""
    Public textold As String
    Public IsActive As Boolean = True
    Public sx As Integer = 0
    Public sy As Integer = 0
    Private m_bIsActive As Boolean         'whether sprite is active
    Private SX_Last As Integer = 0
    Private SY_Last As Integer = 0
    Public width As Integer = 0
    Public height As Integer = 0
    Dim Fonte As Font
    Public transparence As Color
    Dim Transparency As New System.Drawing.Imaging.ImageAttributes
#Region "Constructor"
    Public Sub New()
        transparence = Color.Black
        Transparency.SetColorKey(transparence, transparence)
        Fonte = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)

    End Sub
    Public Sub New(ByVal t As String)
        text = t
        Fonte = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
    End Sub
    Public Sub New(ByVal t As String, ByVal xpos As Integer, ByVal ypos As Integer)
        text = t
        textold = t
        sx = xpos
        sy = ypos
        Fonte = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
    End Sub
    Public Sub New(ByVal t As String, ByVal xpos As Integer, ByVal ypos As Integer, ByVal fn As Font)
        text = t
        textold = t
        sx = xpos
        sy = ypos
        Fonte = fn
    End Sub

#End Region
    Public Property X() As Integer
        Get
            Return sx
        End Get
        Set(ByVal Value As Integer)
            sx = Value
        End Set
    End Property
    Public Property Y() As Integer
        Get
            Return sy
        End Get
        Set(ByVal Value As Integer)
            sy = Value
        End Set
    End Property
    ''' <summary>
    ''' Saving text as well as position matters because a shorter new string would otherwise leave
    ''' the tail of the old one visible.
    ''' </summary>
    Public Sub Animate()
        SX_Last = sx
        SY_Last = sy
        textold = text
    End Sub
    Public Sub Affichetexte(ByVal g As System.Drawing.Graphics)
        g.DrawString(text, Fonte, Brushes.Aqua, sx, sy)
    End Sub
    Public Sub Effacetext(ByVal g As System.Drawing.Graphics, ByVal bmBack As Bitmap)
        ' The measured size is a SizeF whose width, plus 2 pixels of margin, is rounded to Integer
        ' for the rectangle. Source and destination are the same, so bmBack must match the
        ' coordinates of g.
        Dim z As SizeF = g.MeasureString(textold, Fonte)
        g.DrawImage(bmBack, New Rectangle(SX_Last, SY_Last, z.Width + 2, z.Height), New Rectangle(SX_Last, SY_Last, z.Width + 2, z.Height), GraphicsUnit.Pixel)
    End Sub

End Class
