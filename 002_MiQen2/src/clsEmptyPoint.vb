''' <summary>
''' Stores a data gap's start and end as OLE Automation date numbers.
''' </summary>
Public Class clsEmptyPoint
    Public FromX As Double
    Public ToX As Double
    Public Sub New(ByVal FromDate As Date, ByVal ToDate As Date)
        FromX = FromDate.ToOADate
        ToX = ToDate.ToOADate
    End Sub
End Class
