Imports Microsoft.WindowsCE.Forms

''' <summary>
''' Jobs 1 to 8: the game started, played and reset as a player does it.
''' </summary>
Public Class PartieTests
  Inherits JeuEssai

  <Fact>
  Public Sub DemarrageOuvreLAireDeJeu()
    Lance()
    Assert.Equal(New Size(800, 480), FenetreJeu1.Size)
    Assert.Equal(New Point(510, 345), Pos(Sprite_Raz))
    Assert.Equal(New Point(650, 345), Pos(sprite_regles))
    Assert.Equal(New Point(510, 405), Pos(Sprite_Fin))
    Assert.Equal(New Point(650, 405), Pos(sprite_about))
    Assert.Equal("03:00", Sprite_Chronometre.text)
    Assert.Equal("0", Sprite_Mouvement.text)
    Assert.Equal("1", Sprite_AfficheNiveau.text)
    Assert.Equal("00000", sprite_Score.text)
    Call New SpriteText("1").Affichetexte(FenetreJeu1.CreateGraphics())
    ' The three levels of niveaux.txt.
    Assert.Equal(4, Max_Niveau)
    Assert.Equal(ScreenOrientation.Angle90, SystemSettings.ScreenOrientation)
  End Sub

  <Fact>
  Public Sub PremierLancementEcritScoresEtDemandeLeNom()
    Lance()
    ' Header, player record, three levels, trailer.
    Dim champs() As String = File.ReadAllText(Fichier("Scores.txt")).Split("!"c)
    Assert.Equal(6, champs.Length)
    Assert.True(FenetreJeu1.Controls.Contains(NomDuJoueurSaisie))
    NomDuJoueurSaisie.Text = "Ana"
    Clic(330, 110)
    Assert.Contains("Dernier Niveau ;Ana;0;0!", File.ReadAllText(Fichier("Scores.txt")))
    Assert.False(FenetreJeu1.Controls.Contains(NomDuJoueurSaisie))
    Assert.Equal(1, NiveauxEnCours)
    Assert.True(Sprite_feux.IsActive)
  End Sub

  <Fact>
  Public Sub RepriseOuiDemarreLeNiveauSauve()
    Lance(Sauvegarde)
    Assert.Equal("Bob", NomDuJoueur.Text)
    Assert.Equal(2, NiveauxEnCours)
    Clic(150, 275)
    Assert.Equal("2", Sprite_AfficheNiveau.text)
    ' Level 2's lorry stands in column 4.
    Assert.Equal(New Point(320, 0), Pos(Piece(1)))
  End Sub

  <Fact>
  Public Sub RepriseNonDemandeUnNomPuisNiveau1()
    Lance(Sauvegarde)
    Clic(270, 275)
    Assert.True(FenetreJeu1.Controls.Contains(NomDuJoueurSaisie))
    NomDuJoueurSaisie.Text = "Cleo"
    Clic(330, 110)
    Assert.Equal(1, NiveauxEnCours)
    ' Cleo starts with no level won and none of Bob's score.
    Assert.Contains(";Cleo;0;0!", File.ReadAllText(Fichier("Scores.txt")))
    Assert.Equal("00000", sprite_Score.text)
  End Sub

  <Fact>
  Public Sub NiveauPlaceLesPiecesPuisLeFeuLanceLeChrono()
    Lance()
    NomDuJoueurSaisie.Text = "Ana"
    Clic(330, 110)
    ' Red car 160 x 80 in column 0, row 2; blue upright car 80 x 160 in column 3, row 1; blue car
    ' lying in column 0, row 5.
    Assert.Equal(New Rectangle(0, 160, 160, 80), New Rectangle(Pos(Piece(0)), New Size(Piece(0).width, Piece(0).height)))
    Assert.Equal(New Rectangle(240, 80, 80, 160), New Rectangle(Pos(Piece(1)), New Size(Piece(1).width, Piece(1).height)))
    Assert.Equal(New Rectangle(0, 400, 160, 80), New Rectangle(Pos(Piece(2)), New Size(Piece(2).width, Piece(2).height)))
    Dim debut As Date = Date.Now
    Assert.False(ModeJeu)
    Attend(Function() ModeJeu)
    Assert.InRange((Date.Now - debut).TotalSeconds, 2.5, 6)
    Assert.Equal(3, Sprite_feux.frame)
    Assert.False(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_feux))
    Attend(Function() temps < DUREE, 2000)
    Assert.Equal("02:59", Sprite_Chronometre.text)
  End Sub

  <Fact>
  Public Sub PieceSuitLePointeurDansSonSensEtSArrete()
    LanceNiveau1()
    Dim rouge As Sprite_Sid = Piece(0), bleu As Sprite_Sid = Piece(1)
    ' Grabbed 40 px below its top: free between lines, x ignored, then snapped near 240.
    Souris("Down", 280, 120)
    Souris("Move", 330, 165)
    Assert.Equal(New Point(240, 125), Pos(bleu))
    Souris("Move", 280, 284)
    Assert.Equal(240, bleu.Y)
    ' Its bottom would be at 520, off the board: it stays.
    Souris("Move", 280, 400)
    Assert.Equal(240, bleu.Y)
    Souris("Up", 280, 400)
    Glisse(280, 280, 280, 120)
    Assert.Equal(80, bleu.Y)
    ' The red car cannot pass through the blue one.
    Glisse(80, 200, 240, 200)
    Assert.Equal(0, rouge.X)
    Assert.Equal("3", Sprite_Mouvement.text)
  End Sub

  <Fact>
  Public Sub VoitureRougeSortieGagneEtPasseAuNiveauSuivant()
    LanceNiveau1()
    Glisse(280, 120, 280, 280)
    Glisse(80, 200, 660, 200)
    Assert.True(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_tableau))
    ' 100 for moves within the target, plus the time bonus for about 03:00 left.
    Assert.InRange(Integer.Parse(sprite_Score.text), 270, 280)
    Clic(200, 200)
    ' The moves on the board, where the red car's drag ends.
    Assert.Contains("Niveau 1;Ana;1;", File.ReadAllText(Fichier("Scores.txt")))
    Assert.Equal(2, NiveauxEnCours)
    Assert.Equal(New Point(320, 0), Pos(Piece(1)))
  End Sub

  <Fact>
  Public Sub RazRemetLeNiveauAuDepart()
    LanceNiveau1()
    Glisse(280, 120, 280, 280)
    Attend(Function() temps < DUREE, 2000)
    Clic(560, 370)
    Assert.Equal(80, Piece(1).Y)
    Assert.Equal("0", Sprite_Mouvement.text)
    Assert.Equal(DUREE, temps)
    Assert.Equal(New Point(510, 345), Pos(Sprite_Raz))
    Attend(Function() temps < DUREE, 2000)
    Assert.True(temps < DUREE)
  End Sub

  <Fact>
  Public Sub ReglesEtAboutArretentLeChronoJusquAuClic()
    LanceNiveau1()
    For Each bouton As Point In {New Point(700, 370), New Point(700, 430)}
      Clic(bouton.X, bouton.Y)
      Assert.True(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_tableau))
      Dim t As Integer = temps
      Attend(Function() False, 1200)
      Assert.Equal(t, temps)
      Clic(200, 200)
      Assert.False(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_tableau))
      Attend(Function() temps < t, 2000)
      Assert.True(temps < t)
    Next
  End Sub

  <Fact>
  Public Sub BoutonsIgnoresHorsDuJeu()
    Lance()
    NomDuJoueurSaisie.Text = "Ana"
    Clic(330, 110)
    ' The light is still counting.
    Clic(700, 370)
    Clic(700, 430)
    Clic(560, 370)
    Assert.False(FenetreJeu1.FenetreJeu_Sprites.Contains(Sprite_tableau))
    Assert.Equal(New Point(0, 160), Pos(Piece(0)))
    Assert.Equal(DUREE, temps)
  End Sub

  <Fact>
  Public Sub PieceIncompleteArreteLeChargementDesNiveaux()
    Dim texte As String = File.ReadAllText(Fichier("niveaux.txt"))
    File.WriteAllText(Fichier("niveaux.txt"), "x!2;0,2,2,1,1!3;0,2,2,1")
    Try
      Lance()
      Assert.Equal(0, Max_Niveau)
    Finally
      File.WriteAllText(Fichier("niveaux.txt"), texte)
    End Try
  End Sub
End Class
