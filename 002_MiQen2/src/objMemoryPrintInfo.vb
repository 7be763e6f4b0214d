''' <summary>
''' Plain holder of text fields describing a memory printout.
''' </summary>
Public Class objMemoryPrintInfo
    Public Location As String
    Public Description As String
    Public SerNo As String
    Public Standard As String
    Public NonDefault As String

End Class
