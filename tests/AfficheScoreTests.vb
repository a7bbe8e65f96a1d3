Imports System.Reflection

''' <summary>
''' Job 10: the score table that valdalia.exe scores opens.
''' </summary>
Public Class AfficheScoreTests
  ''' <summary>
  ''' Writes Scores.txt into the test folder, which the form reads, so each test sets the file
  ''' before it builds or refreshes the form.
  ''' </summary>
  Private Shared Sub Ecrit(ByVal scores As String)
    File.WriteAllText(Path.Combine(JeuEssai.Dossier, "Scores.txt"), scores)
  End Sub

  Private Shared Function Lignes(ByVal f As AfficheScore) As String()
    ' Reads each row as its text and first sub-item only, so a segment's third field never shows
    ' here.
    Return f.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Select(Function(l) l.Text & ";" & l.SubItems(1).Text).ToArray()
  End Function

  <Fact>
  Public Sub ListeLesJoueursRelitSurLeBoutonEtFermeSurClic()
    Ecrit("Scores!Ana;12;0!Bob;7;1")
    Using f As New AfficheScore()
      f.Show()
      Application.DoEvents()
      Dim liste As ListView = f.Controls.OfType(Of ListView)().Single()
      Assert.True(liste.Visible)
      Assert.Equal(View.Details, liste.View)
      Assert.Equal({"Ana;12", "Bob;7"}, Lignes(f))
      ' The file changes after the first display, so the row "Cy;4" can only come from the button
      ' reading it again.
      Ecrit("Scores!Cy;4;0")
      f.Controls.OfType(Of Button)().Single().PerformClick()
      Assert.Equal({"Cy;4"}, Lignes(f))
      ' A Form has no PerformClick, so the protected OnClick is raised by reflection.
      GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
      Assert.True(f.IsDisposed)
    End Using
  End Sub

  <Fact>
  Public Sub SegmentIlisibleGardeLesLignesAvantLui()
    Ecrit("Scores!Ana;12;0!Bob;7;1!Cy;x;0!Dee;3;0")
    Using f As New AfficheScore()
      ' Without Show, the list is already filled by the constructor, and the unreadable "x" drops
      ' that segment and everything after it.
      Assert.Equal({"Ana;12", "Bob;7"}, Lignes(f))
    End Using
  End Sub
End Class
