Imports Microsoft.WindowsCE.Forms

''' <summary>
''' Job 9: the Stop button's question, its Oui that saves and closes, and its Non.
''' </summary>
Public Class QuitterTests
  Inherits JeuEssai

  Private Sub Stop_()
    Clic(560, 430)
    Assert.True(FenetreJeu1.Controls.Contains(NomDuJoueur))
  End Sub

  <Fact>
  Public Sub OuiSauveEtFerme()
    LanceNiveau1()
    File.Delete(Fichier("Scores.txt"))
    Stop_()
    Assert.Equal("Ana", NomDuJoueur.Text)
    Clic(150, 260)
    Assert.True(IsDisposed)
    Assert.Equal(ScreenOrientation.Angle0, SystemSettings.ScreenOrientation)
    Assert.Contains("Dernier Niveau ;Ana;0;0!", File.ReadAllText(Fichier("Scores.txt")))
  End Sub

  <Fact>
  Public Sub OuiGardeLeDernierNiveauGagne()
    ' On the resume screen, the saved level stays as it was.
    Lance(Sauvegarde)
    Stop_()
    Clic(150, 260)
    Assert.Contains("Dernier Niveau ;Bob;1;120!", File.ReadAllText(Fichier("Scores.txt")))
    ' With the score board up, the level on it was just won.
    Using jeu As New QuitterTests()
      jeu.LanceNiveau1()
      jeu.Glisse(280, 120, 280, 280)
      jeu.Glisse(80, 200, 660, 200)
      jeu.Stop_()
      jeu.Clic(150, 260)
    End Using
    Assert.Contains("Dernier Niveau ;Ana;1;", File.ReadAllText(Fichier("Scores.txt")))
  End Sub

  <Fact>
  Public Sub NonRevientAuNiveauSaufDepuisLeTableau()
    LanceNiveau1()
    Glisse(280, 120, 280, 280)
    Stop_()
    Dim t As Integer = temps
    Attend(Function() False, 1200)
    Assert.Equal(t, temps)
    Clic(290, 260)
    Assert.Equal(1, NiveauxEnCours)
    Assert.Equal(240, Piece(1).Y)
    Attend(Function() temps < t, 2000)
    Assert.True(temps < t)
    ' With the rules up: the overlay goes, the level stays.
    Clic(700, 370)
    Stop_()
    Assert.False(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_tableau))
    Clic(290, 260)
    Assert.Equal(1, NiveauxEnCours)
    Assert.Equal(240, Piece(1).Y)
    ' With the score board up: Non goes on to the next level.
    Glisse(80, 200, 660, 200)
    Stop_()
    Clic(290, 260)
    Assert.Equal(2, NiveauxEnCours)
    Assert.Equal(New Point(320, 0), Pos(Piece(1)))
  End Sub

  <Fact>
  Public Sub NonDansUnePartieRepriseGardeLeNiveau()
    Lance(Sauvegarde)
    Clic(150, 275)
    Attend(Function() ModeJeu)
    Stop_()
    Clic(290, 260)
    Assert.Equal(2, NiveauxEnCours)
    Assert.True(ModeJeu)
  End Sub
End Class
