''' <summary>
''' Plays a sound by name through the Windows CE PlaySoundW API, with no module handle and zero
''' flags.
''' </summary>
Public Class clsAudio

  Private Declare Function PlaySoundW Lib "coredll.dll" (ByVal lpszName As String, ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32

  Public Shared Sub Play(ByVal strFileName As String)
    PlaySoundW(strFileName, 0, 0)
  End Sub
End Class
