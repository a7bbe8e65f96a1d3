' Reads Scores.txt from the running assembly's folder, parses it into the shared TableauScore and
' shows each entry's player and move count in ListScore. The list is rebuilt at construction, on
' activation and when Button1 is clicked, and a click on the form closes it.
Imports System.IO
Imports System.Reflection

Public Class AfficheScore
  Public Shared TableauScore As New Scores
  Private Sub AfficheScore_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    affiche()
  End Sub

  Private Sub AfficheScore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Entries are split on "!" and used from the second piece on. Each entry is player;moves;flag,
  ''' its level is its position and its time is fixed at 180000, so "x!Ann;12;0" gives level 1, Ann,
  ''' 12 moves, Deja True.
  ''' </summary>
  Private Sub DecodeScore(ByVal s As String)
    TableauScore.Reset()
    Dim i As Integer
    Dim Deco() As String = s.Split("!"c)
    Dim ss() As String
    Dim Sn As ScoreNiveau
    For i = 1 To Deco.Length - 1
      ss = Deco(i).Split(";"c)
      Sn = New ScoreNiveau(i, ss(0), Integer.Parse(ss(1)), 180000, ss(2))
      TableauScore.AjouteScore(Sn)

    Next

  End Sub
  Private Sub affiche()
    Dim en As IEnumerator
    Dim s(2) As String
    Dim Li As ListViewItem
    Dim n As ScoreNiveau
    Dim mPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetCallingAssembly.GetName.CodeBase).LocalPath)
    Try
      Dim sr As New StreamReader(Path.Combine(mPath, "Scores.txt"))
      Dim s1 = sr.ReadToEnd
      sr.Close()
      DecodeScore(s1)
    Catch ex As Exception

    End Try
    ' If the read failed, the shared table keeps the entries it held before.
    en = TableauScore.score.GetEnumerator
    ListScore.Items.Clear()
    While en.MoveNext()
      n = CType(en.Current, ScoreNiveau)
      s(0) = n.Joueur
      s(1) = n.Mvt
      Li = New ListViewItem(s)
      ListScore.Items.Add(Li)
    End While

  End Sub

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    affiche()
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    affiche()
  End Sub
End Class
