''' <summary>
''' Holds one level: its list of cases, level number, case count and move counter, each starting
''' empty or zero.
''' </summary>
Public Class niveau
  Public n_Cases As New ArrayList
  Public n_level As Integer
  Public n_Nb_Cases As Integer
  Public mouvements As Integer
  Sub New()
    n_level = 0
    n_Nb_Cases = 0
    mouvements = 0
  End Sub
  Public Sub AjouteCase(ByVal C As cases)
    n_Cases.Add(C)
  End Sub
End Class
