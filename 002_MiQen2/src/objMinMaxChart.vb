' Builds a chart of fifteen fixed measurements, each shown as a range column from minimum to
' maximum with a candlestick point for the actual value, and labelled along X by its short name.
' The legend works as a table of four-cell rows: a header row, then five groups of three
' measurements, then a reset row. Each value cell's Tag holds the key for the figure it shows. A
' right-click opens either a simulation popup or a measurements popup from frmMeritve, and a
' resize refits the legend.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objMinMaxChart
    Inherits Chart

    Public Sub New(ByVal newName As String)

        Me.Name = newName

        'Create default style
        Dim myStyle As objChartStyleIni = New objChartStyleIni(Me, True, False, New Point(6, 3), New Size(49, 93))

        ' The fifteen points sit at positions 1 to 15, as the custom labels assume, so 0.4 to 15.5
        ' leaves a margin at each end. Interval 3 gives one grid step per group of three keys.
        Me.ChartAreas(0).AxisX.Interval = 3
        Me.ChartAreas(0).AxisX.IntervalOffset = 0.1
        Me.ChartAreas(0).AxisX.Minimum = 0.4
        Me.ChartAreas(0).AxisX.Maximum = 15.5
        Me.ChartAreas(0).AxisY.Title = ResLang.GetString("Res01_00_Percent")

        'Add min to max series
        Me.Series.Add("MinMax")
        Me.Series(0).ChartArea = "Area1"
        Me.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.RangeColumn
        Me.Series(0).IsVisibleInLegend = False

        'Add actual values series
        Me.Series.Add("Actual")
        Me.Series(1).ChartArea = "Area1"
        Me.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.Candlestick
        Me.Series(1).ShadowOffset = 1
        Me.Series(1).IsVisibleInLegend = False


        ' Parallel arrays: index x pairs a data key with its measurement code. Both must keep 15
        ' entries in the same order, because the loops below index them together and the legend
        ' reads them in groups of three.
        Dim strDataKey() As String = {"U_1", "U_2", "U_3", "Upp_1", "Upp_2", "Upp_3", "I_1", "I_2", "I_3", "P_1", "P_2", "P_3", "S_1", "S_2", "S_3"}
        Dim intMeasCode() As Int16 = {1000, 1005, 1010, 1020, 1025, 1030, 1040, 1045, 1050, 1070, 1075, 1080, 1110, 1115, 1120}
        Dim myLabel As String
        For x As Byte = 0 To 14
            ' Both series get one point per measurement in the same order, so point x of MinMax
            ' and point x of Actual describe the same measurement.
            Me.Series(0).Points.Add(New objMinMaxDataPoint(strDataKey(x), intMeasCode(x)))
            Me.Series(1).Points.Add(New objActualDataPoint(strDataKey(x), intMeasCode(x)))

            'Add custom label
            myLabel = MySMA.Measurements(intMeasCode(x)).ShortName
            ' The label spans x+0.5 to x+1.5 and is centred on position x+1; for example, x=0
            ' spans 0.5 to 1.5 under the first point.
            Me.ChartAreas(0).AxisX.CustomLabels.Add(x + 0.5, x + 1.5, myLabel)
        Next

        'Create legend with title
        Me.Legends.Add("Meas")
        ' The style object is built only for its effect on the legend and is not used again.
        Dim myLegendStyle As objLegendStyleIni = New objLegendStyleIni(Me.Legends(0), New Point(59, 6), New Size(38, 87), StringAlignment.Center)


        'Now add custom row of text
        Dim RowColor() As Color = {Color.Black, Color.Black, Color.LightSkyBlue, Color.CornflowerBlue}
        Dim CellColor() As Color = {Color.Black, Color.Black, Color.Black, Color.Black}
        Dim RowAlign() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight, ContentAlignment.MiddleRight, ContentAlignment.MiddleRight}
        Dim CellAlign() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter}

        ' A blank spacer row comes first, followed by the header row titling the Actual, Min and
        ' Max columns.
        Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({"", "", "", ""}, {"", "", "", ""}, RowColor, RowAlign))
        Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({"", ResLang.GetString("Res60_MeasRes_Actual"), ResLang.GetString("Res60_MeasRes_Min"), ResLang.GetString("Res60_MeasRes_Max")}, {"", "", "", ""}, CellColor, CellAlign))

        ' Five groups, each a blank spacer followed by one row per measurement. Index 3*x+y walks
        ' the arrays in order; for example, x=1, y=2 gives index 5 (Upp_3, code 1030). Cells 1 to
        ' 3 are tagged with the key, key_Min and key_Max.
        For x As Integer = 0 To 4
            Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({"", "", "", ""}, {"", "", "", ""}, RowColor, RowAlign))
            For y As Integer = 0 To 2
                Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({MySMA.Measurements(intMeasCode((3 * x) + y)).ShortName, "", "", ""}, {"", strDataKey((3 * x) + y), strDataKey((3 * x) + y) & "_Min", strDataKey((3 * x) + y) & "_Max"}, RowColor, RowAlign))
            Next
        Next
        Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({"", "", "", ""}, {"", "", "", ""}, RowColor, RowAlign))
        ' The final row labels the reset, and its last two cells are tagged ResetDate and
        ' ResetTime instead of measurement keys.
        Me.Legends(0).CustomItems.Add(New objLegendItemMinMax({"", ResLang.GetString("Res60_MeasRes_Reset"), "", ""}, {"", "", "ResetDate", "ResetTime"}, CellColor, CellAlign))

    End Sub


    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only the right button opens a popup; any other button is ignored.
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        ' In simulation mode the simulation menu opens. Otherwise the measurements popup is
        ' prepared first and then the grid menu opens at the click point.
        If MyMeasurements.Simulation Then
            frmMeritve.PopupSimulation.Show(Me, e.Location)
        Else
            frmMeritve.PopUpMeassurements()
            frmMeritve.PopupGrid.Show(Me, e.Location)
        End If

    End Sub

    Private Sub Chart_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        ' Refits the legend to the new chart height on every resize.
        frmMeritve.AutoFitLegend(Me.Legends(0), Me.Height, 0, 1.2)

    End Sub
End Class
