''' <summary>
''' Holds one measured parameter: its keys, names, action and flag texts, switches for alarm,
''' memory, display, analogue output and enabling, and percentage limits.
''' </summary>
Public Class sctParamP100
    Public MeasKey As String
    Public MeasGroup As String
    Public Connection As String
    Public Name As String
    Public ShortName As String
    Public Action As String
    Public Flag As String
    Public Alarm As Boolean
    Public Memory As Boolean
    Public Display As Boolean
    Public AnOutput As Boolean
    Public Enabled As Boolean
    Public ProcMin As Short
    Public ProcMax As Short
End Class
