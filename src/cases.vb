''' <summary>
''' Describes one grid item: column, row, length (TAILLE_LONG 3 or TAILLE_COURT 2), orientation and
''' image index, with X and Y giving pixel positions.
''' </summary>
Public Class cases
  Public Const delta As Integer = 80
  Dim a As Integer
  Public b As Integer
  Public Taille As Integer
  Public Const TAILLE_LONG As Integer = 3
  Public Const TAILLE_COURT As Integer = 2
  Public sens As Boolean
  Public Const SENS_H = True
  Public Const SENS_V = False
  Dim im As Integer
  ReadOnly Property Images() As Integer
    Get
      Return im
    End Get
  End Property
  ''' <summary>
  ''' s is converted to Boolean, so a nonzero value gives SENS_H and zero gives SENS_V.
  ''' </summary>
  Public Sub New(ByVal aa As Integer, ByVal bb As Integer, ByVal t As Integer, ByVal s As Integer, ByVal i As Integer)
    a = aa
    b = bb
    Taille = t
    sens = s
    im = i
  End Sub
  ''' <summary>
  ''' The grid column is scaled by delta, so column 2 gives X = 160; Y is worked out the same way
  ''' from b.
  ''' </summary>
  ReadOnly Property X() As Integer
    Get
      Return a * delta
    End Get
  End Property
  ReadOnly Property Y() As Integer
    Get
      Return b * delta
    End Get
  End Property
  Public Sub change(ByVal aa As Integer, ByVal bb As Integer, ByVal t As Integer, ByVal s As Integer, ByVal i As Integer)
    a = aa
    b = bb
    Taille = t
    sens = s
    im = i
  End Sub
End Class
