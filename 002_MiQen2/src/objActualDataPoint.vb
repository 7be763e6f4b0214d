' Creates a lavender candlestick point tagged with a data key and the measurement's P100_Type,
' with four Y values zeroed.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objActualDataPoint
    Inherits DataPoint

    Public Sub New(ByVal DataKey As String, ByVal MeasCode As Int16)
        Me.Color = Color.Lavender
        Me.CustomProperties = "DataKey=" & DataKey & ",P100Type=" & MySMA.Measurements(MeasCode).P100_Type
        Me.YValues = New Double() {0, 0, 0, 0}
    End Sub

End Class
