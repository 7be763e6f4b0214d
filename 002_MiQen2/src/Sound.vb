''' <summary>
''' Exposes the Windows kernel32 Beep function, which takes a frequency and a duration.
''' </summary>
Public Class Sound
    Public Declare Unicode Function Beep Lib "KERNEL32.DLL" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean
End Class
