''' <summary>
''' Wraps an ArrayList of ScoreNiveau records. score exposes that same list, and Reset clears it in
''' place so anything holding the list sees the change.
''' </summary>
Public Class Scores
  Public n_Scores As New ArrayList
  Sub New()
  End Sub
  Public Sub AjouteScore(ByVal Score As ScoreNiveau)
    n_Scores.Add(Score)
  End Sub
  Public Property score() As ArrayList
    Get
      Return n_Scores
    End Get
    Set(ByVal Value As ArrayList)
      n_Scores = Value
    End Set
  End Property
  Public Sub Reset()
    n_Scores.Clear()
  End Sub
End Class
