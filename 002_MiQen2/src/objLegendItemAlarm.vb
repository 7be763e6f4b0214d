' Creates a legend entry for one alarm: a grey circle marker cell and an empty text cell. Both
' cells are tagged with the alarm number.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objLegendItemAlarm
    Inherits LegendItem

    Public Sub New(AlarmNo As Byte)
        ' An alarm number of zero gives two empty text cells with no marker and no tags.
        If AlarmNo > 0 Then
            Me.ImageStyle = DataVisualization.Charting.LegendImageStyle.Marker
            Me.MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle
            Me.MarkerSize = 100
            Me.MarkerBorderColor = Color.DimGray
            Me.MarkerColor = Color.LightGray
            Me.Cells.Add(LegendCellType.SeriesSymbol, "", ContentAlignment.MiddleLeft)
            Me.Cells.Add(LegendCellType.Text, "", ContentAlignment.MiddleLeft)
            ' The symbol cell's tag holds the bare number, while the text cell's tag holds "Sett_"
            ' followed by the number.
            Me.Cells(0).Tag = AlarmNo
            Me.Cells(1).Tag = "Sett_" & AlarmNo
        Else
            Me.Cells.Add(LegendCellType.Text, "", ContentAlignment.MiddleLeft)
            Me.Cells.Add(LegendCellType.Text, "", ContentAlignment.MiddleLeft)
        End If
    End Sub

End Class
