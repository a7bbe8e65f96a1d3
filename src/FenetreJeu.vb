Partial Public Class FenetreJeu

#Region "Declare Zone"
    'sprite collections
    Public FenetreJeu_Sprites As New ArrayList()
    Public FenetreJeu_Texte As New ArrayList()
    'sprite events
    Public Event SpriteCollisionEdge(ByVal sprSprite As Sprite_Sid, ByVal iEdge As Integer)
    Public Event SpriteCollision(ByVal sprSprite1 As Sprite_Sid, ByVal sprSprite2 As Sprite_Sid, ByVal iX As Integer, ByVal iY As Integer)
    Public Event SpriteCollisionMouse(ByVal sprSprite As Sprite_Sid, ByVal x As Integer, ByVal y As Integer)
    Public Delegate Sub TimerFiredHandler()
    Public Event TimerFired As TimerFiredHandler
    Dim imaTransparency As New System.Drawing.Imaging.ImageAttributes
    ' Drawing Object Variables
    Private m_iBoundsWidth As Integer               ' Width of pnlDrawingArea
    Private m_iBoundsHeight As Integer              ' Height of pnlDrawingArea
    Private m_iScrollWidth As Integer               ' Width of entire playing field
    Private m_iScrollHeight As Integer              ' Height of entire playing field

    Private m_bmDoubleBuffer As Bitmap              ' Double buffer
    Private m_bmBackground As Bitmap                ' Backgound bitmap
    Private m_gFrontBuffer As Graphics              ' Front buffer
    Private m_gDoubleBuffer As Graphics             ' Back buffer
    Private m_brsBackground As Brush = New SolidBrush(Color.Black) ' Background color
    Private m_btTransRed As Byte                    ' transparent color key value
    Private m_btTransGreen As Byte                  ' transparent color key value
    Private m_btTransBlue As Byte                   ' transparent color key value
    Private AfficheSpriteTimer As System.Windows.Forms.Timer
    Private m_iLastFrameTime As Integer
    Private m_lTimeLastFlipBackBuffer As Long
#End Region

    Public Sub StartAffichageTimer(ByVal lMilliseconds As Integer)

        ' Set interval and start timer
        AfficheSpriteTimer.Interval = lMilliseconds
        AfficheSpriteTimer.Enabled = True

    End Sub
    Public Sub TimerStopTimer()

        ' Stop timer
        AfficheSpriteTimer.Enabled = False

    End Sub
    Protected Sub OnTimer(ByVal [source] As Object, ByVal e As EventArgs)

        ' Flip back buffer
        DessineFlipBackBuffer()
        ' Raise TimerFired
        RaiseEvent TimerFired()

    End Sub
    Public Sub SpriteAjoute(ByVal sprSprite As Sprite_Sid)
        FenetreJeu_Sprites.Add(sprSprite)
    End Sub
    Public Sub SpriteTexteAjoute(ByVal TexteSprite As SpriteText)
        FenetreJeu_Texte.Add(TexteSprite)
    End Sub
    Public Sub DessineFlipBackBuffer()
        ' Variables
        Dim sprSprite As Sprite_Sid
        Dim wtexte As SpriteText
        Dim enum1 As System.Collections.IEnumerator = FenetreJeu_Sprites.GetEnumerator()
        While enum1.MoveNext()
            sprSprite = CType(enum1.Current, Sprite_Sid)
            If (sprSprite.IsActive = True) Then

                ' Draw sprite to buffer
                sprSprite.AfficheSprite(m_gDoubleBuffer)
                ' Animate sprite
                sprSprite.Animate()

            End If
        End While

        Dim enum2 As System.Collections.IEnumerator = FenetreJeu_Texte.GetEnumerator()
        While enum2.MoveNext()
            wtexte = enum2.Current
            If (wtexte.IsActive = True) Then

                ' Draw text to buffer
                wtexte.Affichetexte(m_gDoubleBuffer)
                ' Animate text
                wtexte.Animate()

            End If
        End While
        ' Draw double buffer to front buffer

        m_gFrontBuffer.DrawImage(m_bmDoubleBuffer, 0, 0)
        'effacement des textes sur double buffer
        enum2.Reset()
        While enum2.MoveNext()
            wtexte = enum2.Current
            wtexte.Effacetext(m_gDoubleBuffer, m_bmBackground)

        End While
        enum1.Reset()
        'effacement des sprites sur double buffer
        While enum1.MoveNext()
            sprSprite = CType(enum1.Current, Sprite_Sid)
            sprSprite.EffaceSprite(m_gDoubleBuffer, m_bmBackground)
        End While

    End Sub
    Public Sub DrawInit(ByVal frmHost As Form, ByVal iCustomWidth As Integer, ByVal iCustomHeight As Integer)

        ' Set bounds of object and scrolling regions
        m_iBoundsWidth = Me.ClientSize.Width
        m_iBoundsHeight = Me.ClientSize.Height

        ' Set up back buffer
        m_bmDoubleBuffer = New System.Drawing.Bitmap(m_iBoundsWidth, m_iBoundsHeight)
        m_gDoubleBuffer = System.Drawing.Graphics.FromImage(m_bmDoubleBuffer)
        m_gDoubleBuffer.FillRectangle(m_brsBackground, 0, 0, m_iBoundsWidth, m_iBoundsHeight)

        ' Get control's graphics
        m_gFrontBuffer = Me.CreateGraphics()
        ' Set up area for scrolling

        If (iCustomWidth > m_iBoundsWidth) Then
            m_iScrollWidth = iCustomWidth
        Else
            m_iScrollWidth = m_iBoundsWidth
        End If
        If (iCustomHeight > m_iBoundsHeight) Then
            m_iScrollHeight = iCustomHeight
        Else
            m_iScrollHeight = m_iBoundsHeight
        End If
        m_bmBackground = New System.Drawing.Bitmap(m_iScrollWidth, m_iScrollHeight)
    End Sub
    Public Sub DrawBackgroundImage(ByVal sFilename As String)
        Dim bmp As New System.Drawing.Bitmap(sFilename)
        DrawBackgroundImage(bmp)
    End Sub
    Public Sub DrawBackgroundImage(ByVal bmp As System.Drawing.Bitmap)
        Dim g As Graphics = Graphics.FromImage(m_bmBackground)
        'calcul de l'homothétie pour g.drawimage
        ' Draw background image
        g.DrawImage( _
            bmp, _
            New Rectangle(0, 0, m_iBoundsWidth, m_iBoundsHeight), _
            0, 0, bmp.Width, bmp.Height, _
            GraphicsUnit.Pixel, _
            imaTransparency)
        g.Dispose()
        ' Draw background image to buffer
        m_gDoubleBuffer.DrawImage( _
            bmp, _
            New Rectangle(0, 0, m_iBoundsWidth, m_iBoundsHeight), _
            0, 0, bmp.Width, bmp.Height, _
            GraphicsUnit.Pixel, _
            imaTransparency)
        bmp.Dispose()

    End Sub
    Private Sub FenetreJeu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Check for hits
        Dim enum1 As System.Collections.IEnumerator = FenetreJeu_Sprites.GetEnumerator()
        Dim sprSprite1 As Sprite_Sid = Nothing
        Try
            While enum1.MoveNext()

                sprSprite1 = CType(enum1.Current, Sprite_Sid)
                ' Only test active sprites

                If (sprSprite1.IsActive = True) Then
                    If (sprSprite1.IntersectsPoint(e.X, e.Y)) Then
                        ' Raise mouse click event
                        RaiseEvent SpriteCollisionMouse(sprSprite1, e.X, e.Y)
                    End If
                End If
            End While
        Catch
        End Try

    End Sub
    Public Sub Effacer_Sprites()
        Dim unsprite As Sprite_Sid
        For ctr As Integer = FenetreJeu_Sprites.Count - 1 To 0 Step -1
            unsprite = FenetreJeu_Sprites.Item(ctr)
            If unsprite.Marqué_A_Effacer = True Then
                FenetreJeu_Sprites.Remove(unsprite)
                unsprite = Nothing
            End If
        Next
    End Sub
    Public Sub New()
        InitializeComponent()
        ' Initialize timer
        AfficheSpriteTimer = New System.Windows.Forms.Timer()
        AddHandler AfficheSpriteTimer.Tick, AddressOf OnTimer

    End Sub

End Class
