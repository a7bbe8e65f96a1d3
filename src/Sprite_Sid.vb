''' <summary>
''' Draws a bitmap on a Graphics surface, with one color keyed out as transparent, and repaints the
''' background under it when erased. The bitmap can be a horizontal strip of equal-width cells, and
''' frame or selection picks which cell is drawn. Position is held in sx/sy, also exposed as X/Y.
''' Animate saves that position so EffaceSprite can later copy the same rectangle back from a
''' background bitmap. The erase only covers the sprite if Animate ran after the last draw. IsActive
''' and Marqué_A_Effacer are only stored here, for callers to read.
''' </summary>
Public Class Sprite_Sid

    Public Sprite_Bitmap As Bitmap
    Public IsActive As Boolean = True
    Public Gadget As Boolean
    Public sx As Integer = 0
    Public sy As Integer = 0
    Private m_bIsActive As Boolean         'whether sprite is active
    Private SX_Last As Integer = 0
    Private SY_Last As Integer = 0
    Public width As Integer = 0
    Public height As Integer = 0
    Public direction As Boolean           'direction of sprite (horizontal, vertical)
    Public selection As Boolean = False
    Public frame As Integer      'les cadres : 0 = il n'est pas pile d'animation
    Public transparence As Color
    Dim Transparency As New System.Drawing.Imaging.ImageAttributes
#Region "Events"
    Public Event SpriteCollisionEdge(ByVal sprSprite As Sprite_Sid, ByVal iEdge As Integer)
    Public Event SpriteCollision(ByVal sprSprite1 As Sprite_Sid, ByVal sprSprite2 As Sprite_Sid, ByVal iX As Integer, ByVal iY As Integer)
    Public Event SpriteCollisionMouse(ByVal sprSprite As Sprite_Sid, ByVal x As Integer, ByVal y As Integer)
#End Region
#Region "Constructor"
    Public Sub New()
        direction = Sprite_Sid.HORIZONTALE
        transparence = Color.Black
        Transparency.SetColorKey(transparence, transparence)
        Gadget = False
    End Sub

    Public Sub New(ByVal wImage As Bitmap, ByVal wTransparentColor As Color)
        Sprite_Bitmap = wImage
        'set defaults
        transparence = wTransparentColor
        Transparency.SetColorKey(transparence, transparence)
        Gadget = False
    End Sub
    Public Sub New(ByVal wImage As Bitmap, ByVal xpos As Integer, ByVal ypos As Integer, ByVal wTransparentColor As Color, ByVal gad As Boolean)
        Sprite_Bitmap = wImage
        sx = xpos
        sy = ypos
        ' The bitmap holds two side-by-side cells: the normal image and the one AfficheSprite
        ' draws when selection is True. The division gives a Double that is rounded to Integer, so
        ' a width of 65 yields 32.5 and then 32.
        width = Sprite_Bitmap.Width / 2
        height = Sprite_Bitmap.Height
        ' The orientation compares the width of one cell with the height, not the width of the
        ' whole bitmap.
        If width > height Then direction = Sprite_Sid.HORIZONTALE Else direction = Sprite_Sid.VERTICALE
        'set defaults
        transparence = wTransparentColor
        Transparency.SetColorKey(transparence, transparence)
        Gadget = gad


    End Sub
    Public Sub New(ByVal wImage As Bitmap, ByVal gad As Boolean)
        Sprite_Bitmap = wImage
        width = Sprite_Bitmap.Width
        height = Sprite_Bitmap.Height
        If width > height Then direction = Sprite_Sid.HORIZONTALE Else direction = Sprite_Sid.VERTICALE
        'set defaults
        Transparency.SetColorKey(Color.Black, Color.Black)
        Gadget = gad

    End Sub
    Public Sub New(ByVal wImage As Bitmap, ByVal xpos As Integer, ByVal ypos As Integer, ByVal wTransparentColor As Color, ByVal frames As Integer)
        Sprite_Bitmap = wImage
        IsActive = False
        sx = xpos
        sy = ypos
        ' Each frame is one cell of the strip, so a 96-pixel bitmap with 3 frames gives 32-pixel
        ' cells. A frames value of 0 divides to infinity, and converting that to Integer throws
        ' OverflowException.
        width = Sprite_Bitmap.Width / frames
        height = Sprite_Bitmap.Height
        direction = Sprite_Sid.VERTICALE
        'set defaults
        transparence = wTransparentColor
        Transparency.SetColorKey(transparence, transparence)
        Gadget = True
        ' AfficheSprite reads frame as the 1-based cell to draw, so right after construction the
        ' last cell is shown until a caller changes it.
        frame = frames
    End Sub
#End Region

#Region "Properties"

    Public Const HORIZONTALE As Boolean = True
    Public Const VERTICALE As Boolean = False

    ''' <summary>
    ''' As the default property, sprite(x, y) tests the point. The comparisons are strict, so edges
    ''' don't count: with X=10 and width=20, only x from 11 to 29 matches.
    ''' </summary>
    Default Public ReadOnly Property IntersectsPoint(ByVal x As Integer, ByVal y As Integer) As Boolean
        Get
            If x > Me.X And x < Me.X + Me.width And y > Me.Y And y < Me.height + Me.Y Then
                Return True
            End If
            Return False
        End Get
    End Property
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
#End Region
    ''' <summary>
    ''' EffaceSprite repaints the rectangle saved here, not the current one. To clear the old image,
    ''' this must run after drawing at a position and before moving away from it.
    ''' </summary>
    Public Sub Animate()
        SX_Last = sx
        SY_Last = sy
    End Sub
    Public Sub Active()
        IsActive = True
    End Sub
    Public Sub Desactive()
        IsActive = False
    End Sub

    Public Sub AfficheSprite(ByVal g As System.Drawing.Graphics)
        ' Frame n copies the cell that starts at (n-1)*width; only 1 to 3 are handled. Any other
        ' positive frame draws nothing, yet still skips the selection path below.
        If frame > 0 Then
            Select Case frame
                Case Is = 1
                    g.DrawImage(Sprite_Bitmap, New Rectangle(sx, sy, width, height), 0, 0, width, height, GraphicsUnit.Pixel, Transparency)
                Case Is = 2
                    g.DrawImage(Sprite_Bitmap, New Rectangle(sx, sy, width, height), width, 0, width, height, GraphicsUnit.Pixel, Transparency)
                Case Is = 3
                    g.DrawImage(Sprite_Bitmap, New Rectangle(sx, sy, width, height), 2 * width, 0, width, height, GraphicsUnit.Pixel, Transparency)
            End Select
            Exit Sub
        End If
        ' The source rectangle matches the destination size, so one cell is drawn unscaled.
        If selection = False Then
            g.DrawImage(Sprite_Bitmap, New Rectangle(sx, sy, width, height), 0, 0, width, height, GraphicsUnit.Pixel, Transparency)
        Else
            g.DrawImage(Sprite_Bitmap, New Rectangle(sx, sy, width, height), width, 0, width, height, GraphicsUnit.Pixel, Transparency)
        End If
    End Sub
    Public Sub EffaceSprite(ByVal g As System.Drawing.Graphics, ByVal bmBack As Bitmap)
        ' The same rectangle is used for source and destination, so bmBack must share the
        ' coordinate space of g. It uses the current width and height.
        g.DrawImage( _
            bmBack, _
            New Rectangle(SX_Last, SY_Last, width, height), _
            New Rectangle(SX_Last, SY_Last, width, height), _
            GraphicsUnit.Pixel)

    End Sub

    Private m_Marqué_A_Effacer As Boolean = False

    Public Property Marqué_A_Effacer() As Boolean
        Get
            Return m_Marqué_A_Effacer
        End Get
        Set(ByVal Value As Boolean)
            m_Marqué_A_Effacer = Value
            ' Setting the flag to False leaves IsActive unchanged; it does not reactivate the
            ' sprite.
            If m_Marqué_A_Effacer = True Then
                IsActive = False
            End If
        End Set
    End Property

End Class
