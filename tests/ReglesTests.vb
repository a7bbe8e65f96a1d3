''' <summary>
''' The rules that moves and wins rest on: the grid snap and the record banner.
''' </summary>
Public Class ReglesTests
  Inherits JeuEssai

  <Fact>
  Public Sub XYcaseAccrocheALaGrilleADixPixelsPres()
    Dim cas(,) As Integer = {{-40, 0}, {-5, 0}, {9, 0}, {10, 10}, {40, 40}, {70, 70}, {71, 80}, {89, 80}, {90, 90},
      {150, 150}, {151, 160}, {169, 160}, {170, 170}, {230, 230}, {231, 240}, {249, 240}, {250, 250},
      {310, 310}, {311, 320}, {329, 320}, {330, 330}, {390, 390}, {391, 400}, {409, 400}, {410, 410}}
    For i As Integer = 0 To cas.GetUpperBound(0)
      Assert.Equal(cas(i, 1), XYcase(cas(i, 0)))
    Next
  End Sub

  ' The cup stands at 665 beside the stored moves, or at 805 beside the current ones for a record.
  Private Function CoupeEn(ByVal x As Integer) As Boolean
    Return Sprite_tableau.Sprite_Bitmap.GetPixel(x + 10, 300).ToArgb() = Color.FromArgb(&HE0, &HC0, 0).ToArgb()
  End Function

  <Fact>
  Public Sub RecordSeulementAvecMoinsDeCoupsOuPlusDeTempsRestant()
    LanceNiveau1()
    ' Stored best for level 1: no move and all the time left; this win takes 1 move before the red car's.
    TableauScore.n_Scores(0) = New ScoreNiveau(1, "Bob", 0, DUREE, 0)
    Glisse(280, 120, 280, 280)
    Glisse(80, 200, 660, 200)
    Assert.True(CoupeEn(665))
    Assert.False(CoupeEn(805))
    Clic(200, 200)
    Attend(Function() ModeJeu)
    ' Stored best for level 2: as many moves, but less time left.
    TableauScore.n_Scores(1) = New ScoreNiveau(2, "Bob", 2, 30000, 0)
    Glisse(400, 360, 240, 360)
    Glisse(360, 100, 360, 340)
    Glisse(80, 200, 660, 200)
    Assert.True(CoupeEn(805))
    Assert.False(CoupeEn(665))
  End Sub

  <Fact>
  Public Sub SeulUnRecordRemplaceLeMeilleurScoreDuFichier()
    Lance("Fichier Scores!" & vbLf & "Dernier Niveau ;Bob;0;0!" & vbLf &
      "Niveau 1;Cy;1;180000!Niveau 2;Valdalia;3;0!Niveau 3;Valdalia;4;0!Fin du fichier")
    Clic(150, 275)
    Attend(Function() ModeJeu)
    ' Cy's run took as few moves and no time: Bob's is no better, and Cy's stays.
    Glisse(280, 120, 280, 280)
    Glisse(80, 200, 660, 200)
    Assert.True(CoupeEn(665))
    Clic(200, 200)
    Assert.Contains("Niveau 1;Cy;1;180000!", File.ReadAllText(Fichier("Scores.txt")))
    ' Fewer moves than the stored 3: Bob's run is kept, with the time left when it was won.
    Attend(Function() ModeJeu)
    temps = 100000
    Glisse(400, 360, 240, 360)
    Glisse(360, 100, 360, 340)
    Glisse(80, 200, 660, 200)
    Assert.True(CoupeEn(805))
    Clic(200, 200)
    Assert.Contains("Niveau 2;Bob;2;100000!", File.ReadAllText(Fichier("Scores.txt")))
  End Sub
End Class
