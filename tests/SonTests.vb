''' <summary>
''' Checks that Son.Play returns nonzero for a wave file that exists and zero for a missing one.
''' </summary>
Public Class SonTests
  <Fact>
  Public Sub PlayDitSiLeFichierSOuvre()
    Assert.NotEqual(0, CInt(Son.Play(Path.Combine(JeuEssai.Dossier, "fin.wav"))))
    Assert.Equal(0, CInt(Son.Play(Path.Combine(JeuEssai.Dossier, "absent.wav"))))
  End Sub
End Class
