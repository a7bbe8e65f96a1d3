''' <summary>
''' Holds one level's score record: level number, player, move count, time and a Deja flag, each
''' exposed through a property over a public field.
''' </summary>
Public Class ScoreNiveau

  Public N_niveau As Integer
  Public N_Joueur As String
  Public N_Mvt As Integer
  Public N_Temps As Long

  Public N_deja As Boolean = False

  ''' <summary>
  ''' A d of 0 sets Deja to True and any other value sets it False; DecodeScore passes the file's
  ''' third field here.
  ''' </summary>
  Public Sub New(ByVal n As Integer, ByVal J As String, ByVal m As Integer, ByVal t As Long, ByVal d As Integer)

    N_Joueur = J
    N_niveau = n
    N_Mvt = m
    N_Temps = t
    If d = 0 Then
      N_deja = True
    Else
      N_deja = False
    End If
  End Sub

  ''' <summary>
  ''' Defaults to player "Joueur1" with zero level, moves and time.
  ''' </summary>
  Public Sub New()
    N_Joueur = "Joueur1"
    N_niveau = 0
    N_Mvt = 0
    N_Temps = 0
    N_deja = False
  End Sub
  ''' <summary>
  ''' Updates player, moves and time through the properties and leaves level and Deja unchanged.
  ''' </summary>
  Public Sub MetAJourScore(ByVal j As String, ByVal m As Integer, ByVal t As Long)
    Joueur = j
    Mvt = m
    Temps = t
  End Sub
  Property niveau() As Integer
    Get
      Return N_niveau
    End Get
    Set(ByVal Value As Integer)
      N_niveau = Value
    End Set
  End Property

  Property Joueur() As String
    Get
      Return N_Joueur
    End Get
    Set(ByVal Value As String)
      N_Joueur = Value
    End Set
  End Property
  Property Mvt() As Integer
    Get
      Return N_Mvt
    End Get
    Set(ByVal Value As Integer)
      N_Mvt = Value
    End Set
  End Property
  Property Temps() As Long
    Get
      Return N_Temps
    End Get
    Set(ByVal Value As Long)
      N_Temps = Value
    End Set
  End Property
  Property Deja() As Boolean
    Get
      Return N_deja
    End Get
    Set(ByVal Value As Boolean)
      N_deja = Value
    End Set
  End Property
End Class
