' Plays sounds through the native PlaySound function, using coredll.dll on Windows CE and
' winmm.dll elsewhere. One overload plays a named sound and the other plays a sound image held in
' a byte array; both return at once because playback is asynchronous. The shared handle Epingle
' keeps the last byte array pinned across calls, so the garbage collector cannot move it while it
' plays.
Imports System.Runtime.InteropServices


Public Class Son


  Private Const SND_SYNC As Integer = 0
  Private Const SND_ASYNC As Integer = 1
  Private Const SND_NODEFAULT As Integer = 2
  Private Const SND_MEMORY As Integer = 4
  Private Const SND_LOOP As Integer = 8
  Private Const SND_NOSTOP As Integer = 16
  Private Shared Epingle As GCHandle

  <System.Runtime.InteropServices.DllImport("coredll.dll", _
      EntryPoint:="PlaySoundW", SetLastError:=True, _
      CharSet:=CharSet.Unicode, ExactSpelling:=True, _
      CallingConvention:=CallingConvention.StdCall)> _
  Private Shared Function PlaySoundCE(ByVal lpszName As _
       String, ByVal hModule As Integer, ByVal dwFlags As _
       Integer) As Integer

  End Function

  <System.Runtime.InteropServices.DllImport("winmm.dll", _
      EntryPoint:="PlaySoundA", SetLastError:=True, _
      CharSet:=CharSet.Ansi, ExactSpelling:=True, _
      CallingConvention:=CallingConvention.StdCall)> _
  Private Shared Function PlaySoundNT(ByVal lpszName As _
       String, ByVal hModule As Integer, ByVal dwFlags As _
       Integer) As Integer

  End Function


  <System.Runtime.InteropServices.DllImport("CoreDll.dll", _
      EntryPoint:="PlaySound", SetLastError:=True, _
      CharSet:=CharSet.Ansi, ExactSpelling:=True, _
      CallingConvention:=CallingConvention.StdCall)> _
  Private Shared Function PlaySoundBytesCE(ByVal szSound As Byte(), _
                 ByVal hModule As System.IntPtr, ByVal dwFlags As Integer) As Integer

  End Function
  <System.Runtime.InteropServices.DllImport("winmm.dll", _
      EntryPoint:="PlaySound", SetLastError:=True, _
      CharSet:=CharSet.Ansi, ExactSpelling:=True, _
      CallingConvention:=CallingConvention.StdCall)> _
  Private Shared Function PlaySoundBytesNT(ByVal szSound As Byte(), _
                 ByVal hModule As System.IntPtr, ByVal dwFlags As Integer) As Integer

  End Function

  ''' <summary>
  ''' Named sounds go through the Unicode entry point on CE and the ANSI one elsewhere, with no
  ''' module handle.
  ''' </summary>
  Public Shared Function Play(ByVal FileName As String)

    If Environment.OSVersion.Platform = PlatformID.WinCE Then

      Return PlaySoundCE(FileName, 0, SND_ASYNC)

    Else
      Return PlaySoundNT(FileName, 0, SND_ASYNC)
    End If

  End Function

  Public Shared Function Play(ByRef btBytes As Byte())
    ' The array stays pinned until the next call, which stops the sound playing from it.
    Dim ancien As GCHandle = Epingle
    Epingle = GCHandle.Alloc(btBytes, GCHandleType.Pinned)
    If Environment.OSVersion.Platform = PlatformID.WinCE Then

      ' SND_ASYNC Or SND_MEMORY is 1 Or 4 = 5, which tells PlaySound that the argument is the
      ' sound data itself rather than a name.
      Play = PlaySoundBytesCE(btBytes, System.IntPtr.Zero, _
                              SND_ASYNC Or SND_MEMORY)

    Else
      Play = PlaySoundBytesNT(btBytes, System.IntPtr.Zero, _
                              SND_ASYNC Or SND_MEMORY)
    End If
    ' The earlier handle is released only after the new sound has replaced it, never before.
    If ancien.IsAllocated Then ancien.Free()
  End Function
End Class
