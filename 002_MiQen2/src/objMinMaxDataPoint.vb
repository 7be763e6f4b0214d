' Creates a cornflower-blue range point tagged with a data key and the measurement's P100_Type,
' with its low and high values zeroed.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objMinMaxDataPoint
    Inherits DataPoint

    Public Sub New(ByVal DataKey As String, ByVal MeasCode As Int16)
        Me.Color = Color.CornflowerBlue
        Me.CustomProperties = "DataKey=" & DataKey & ",P100Type=" & MySMA.Measurements(MeasCode).P100_Type
        Me.YValues = New Double() {0, 0}
    End Sub

End Class
