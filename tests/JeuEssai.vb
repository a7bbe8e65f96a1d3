Imports System.Reflection

''' <summary>
''' The game form as Main runs it, driven as the pointer drives it: each test is one game.
''' </summary>
Public MustInherit Class JeuEssai
  Inherits lejeu

  Public Shared ReadOnly Dossier As String = AppDomain.CurrentDomain.BaseDirectory

  ' Bob has won level 1, so the game offers level 2.
  Protected Const Sauvegarde As String = "Fichier Scores!" & vbLf & "Dernier Niveau ;Bob;1;120!" & vbLf &
    "Niveau 1;Bob;2;180000!Niveau 2;Valdalia;3;0!Niveau 3;Valdalia;4;0!Fin du fichier"

  ' Starts the game with the given Scores.txt, or with none for a first launch.
  Protected Sub Lance(Optional ByVal scores As String = Nothing)
    If scores Is Nothing Then File.Delete(Fichier("Scores.txt")) Else File.WriteAllText(Fichier("Scores.txt"), scores)
    Show()
    Application.DoEvents()
  End Sub

  ' A first launch as Ana, up to the end of the light.
  Protected Sub LanceNiveau1()
    Lance()
    NomDuJoueurSaisie.Text = "Ana"
    Clic(330, 110)
    Attend(Function() ModeJeu)
  End Sub

  Protected Shared Function Fichier(ByVal nom As String) As String
    Return Path.Combine(Dossier, nom)
  End Function

  Protected Shared Function Pos(ByVal s As Sprite_Sid) As Point
    Return New Point(s.X, s.Y)
  End Function

  Protected Function Piece(ByVal i As Integer) As Sprite_Sid
    Return FenetreJeu1.FenetreJeu_Sprites(lavoiture + i)
  End Function

  Protected Sub Souris(ByVal quoi As String, ByVal x As Integer, ByVal y As Integer)
    GetType(Control).GetMethod("OnMouse" & quoi, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(FenetreJeu1, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
  End Sub

  Protected Sub Clic(ByVal x As Integer, ByVal y As Integer)
    Souris("Down", x, y)
    Souris("Up", x, y)
  End Sub

  Protected Sub Glisse(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
    Souris("Down", x1, y1)
    Souris("Move", x2, y2)
    Souris("Up", x2, y2)
  End Sub

  ' Lets the timers tick until the condition holds, or for the given time.
  Protected Sub Attend(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 6000)
    Dim fin As Date = Date.Now.AddMilliseconds(ms)
    While Not condition() And Date.Now < fin
      Application.DoEvents()
      Threading.Thread.Sleep(10)
    End While
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If FenetreJeu1 IsNot Nothing Then FenetreJeu1.TimerStopTimer()
    For Each t In {"_chrono", "_TimerFeux"}
      CType(GetType(lejeu).GetField(t, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), Timer).Enabled = False
    Next
    MyBase.Dispose(disposing)
  End Sub
End Class
