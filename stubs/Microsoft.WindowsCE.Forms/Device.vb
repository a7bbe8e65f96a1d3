' Stand-in for the Windows Mobile device: it drives no screen and no soft keyboard, it only keeps
' the values set and gives them back.

Public Enum ScreenOrientation
  Angle0 = 0
  Angle90 = 90
End Enum

Public Class SystemSettings
  Public Shared Property ScreenOrientation As ScreenOrientation
End Class

Public Class InputPanel
  Public Property Enabled As Boolean

  Public Sub New(ByVal container As System.ComponentModel.IContainer)
  End Sub
End Class
