''' <summary>
''' Builds a phasor diagram chart with six two-point polar series, three voltages (U1–U3) and three
''' currents (I1–I3), over an angle axis labelled every 60 degrees. A side legend of two-cell custom
''' items, grouped by phase, carries per-phase names and values, then power rows and a frequency
''' row. A right click opens one of the popup menus owned by frmMeritve, chosen by whether
''' MyMeasurements is in simulation mode. Each resize hands the legend to frmMeritve.AutoFitLegend.
''' </summary>
Public Class objFazorChart
    Inherits DataVisualization.Charting.Chart

    Public Sub New(ByVal newName As String, ByVal PageName As String, ByVal Connection As Byte)

        Dim j As Integer
        Dim i As Short
        Dim a As objLegendStyleIni
        Me.Name = newName

        ' The rest of the constructor indexes ChartAreas(0), so this styling call has to run first
        ' to supply that chart area.
        Dim e As New objChartStyleIni(Me, False, True, New Point(0, 0), New Size(80, 100))

        ' The polar X axis is in degrees: grid lines every 30° and labels every 60°, with the
        ' label font pinned at size 10.
        ChartAreas(0).AxisX.Interval = 60
        ChartAreas(0).AxisX.Crossing = 90
        ChartAreas(0).AxisX.MajorGrid.Interval = 30
        ChartAreas(0).AxisX.LabelAutoFitMinFontSize = 10
        ChartAreas(0).AxisX.LabelAutoFitMaxFontSize = 10
        ' j steps 0, 60, …, 300 and each position gets the label 360 − j. For example, j = 60
        ' shows "300°" and j = 120 shows "240°", so labels count the other way from axis
        ' positions. The j = 0 case would give 360 and is folded to "0°".
        For j = 0 To 5 * 60 Step 60
            i = 360 - j
            If i = 360 Then i = 0
            ChartAreas(0).AxisX.CustomLabels.Add(j, j, i & "°")
        Next

        ' The Y (magnitude) axis shows no labels or ticks, only light minor rings.
        ChartAreas(0).AxisY.LineColor = Color.LightGray
        ChartAreas(0).AxisY.MajorTickMark.Enabled = False
        ChartAreas(0).AxisY.LabelStyle.Enabled = False
        ChartAreas(0).AxisY.MinorGrid.Enabled = True
        ChartAreas(0).AxisY.MinorGrid.LineColor = Color.LightGray

        ' Each series gets the same colour as its legend row below, so a phasor and its row can be
        ' matched by colour.
        Series.Add(New objPolarSerries("U1", Color.CornflowerBlue))
        Series.Add(New objPolarSerries("U2", Color.Orange))
        Series.Add(New objPolarSerries("U3", Color.Crimson))
        Series.Add(New objPolarSerries("I1", Color.LightSkyBlue))
        Series.Add(New objPolarSerries("I2", Color.Gold))
        Series.Add(New objPolarSerries("I3", Color.OrangeRed))

        Legends.Add("Meas")
        a = New objLegendStyleIni(Legends(0), New Point(70, 5), New Size(30, 92), StringAlignment.Center)

        ' The legend has three rows per phase: the voltage item, the current item and a
        ' transparent spacer. Its cell texts start empty, and the cells can be looked up by the
        ' names given here.
        Legends(0).CustomItems.Add(New objLegendItemPolar("*U1", "*FI_U1", Color.CornflowerBlue))
        Legends(0).CustomItems.Add(New objLegendItemPolar("*I1", "*FI_I1", Color.LightSkyBlue))
        Legends(0).CustomItems.Add(New objLegendItemPolar("EmptyL1C0", "EmptyL1C1", Color.Transparent))
        Legends(0).CustomItems.Add(New objLegendItemPolar("*U2", "*FI_U2", Color.Orange))
        Legends(0).CustomItems.Add(New objLegendItemPolar("*I2", "*FI_I2", Color.Gold))
        Legends(0).CustomItems.Add(New objLegendItemPolar("EmptyL2C0", "EmptyL2C1", Color.Transparent))
        Legends(0).CustomItems.Add(New objLegendItemPolar("*U3", "*FI_U3", Color.Crimson))
        Legends(0).CustomItems.Add(New objLegendItemPolar("*I3", "*FI_I3", Color.OrangeRed))
        Legends(0).CustomItems.Add(New objLegendItemPolar("EmptyL3C0", "EmptyL3C1", Color.Transparent))

        ' After the phase rows come the total and per-phase power rows, a spacer, then the
        ' frequency row.
        Legends(0).CustomItems.Add(New objLegendItemPolar("P_Tot", "PF_Tot", Color.Gray))
        Legends(0).CustomItems.Add(New objLegendItemPolar("P_1", "PF_1", Color.Gray))
        Legends(0).CustomItems.Add(New objLegendItemPolar("P_2", "PF_2", Color.Gray))
        Legends(0).CustomItems.Add(New objLegendItemPolar("P_3", "PF_3", Color.Gray))
        Legends(0).CustomItems.Add(New objLegendItemPolar("EmptyL4C0", "EmptyL4C1", Color.Transparent))
        Legends(0).CustomItems.Add(New objLegendItemPolar("f", "Null", Color.CadetBlue))

    End Sub

    ''' <summary>
    ''' Only the right button reacts. In live mode PopUpMeassurements is called before PopupGrid is
    ''' shown at the click point.
    ''' </summary>
    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If MyMeasurements.Simulation = True Then
            My.Forms.frmMeritve.PopupSimulation.Show(Me, e.Location)
        Else
            My.Forms.frmMeritve.PopUpMeassurements()
            My.Forms.frmMeritve.PopupGrid.Show(Me, e.Location)
        End If
    End Sub

    Private Sub Chart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        My.Forms.frmMeritve.AutoFitLegend(Legends(0), Me.Height, 1, 1.01)
    End Sub
End Class

''' <summary>
''' Creates new ChartSerie for the phasor chart.
''' </summary>
''' <remarks></remarks>
Public Class objPolarSerries
    Inherits DataVisualization.Charting.Series

    ''' <summary>
    ''' Each series draws one phasor as a polar line from its first point to its second.
    ''' </summary>
    Public Sub New(ByVal newName As String, ByVal newColor As Color)
        '--Base SETTINGS---

        Me.Name = newName

        Me.BorderWidth = 2
        Me.ChartType = DataVisualization.Charting.SeriesChartType.Polar

        Me.Color = newColor
        Me.MarkerColor = newColor
        Me.LabelForeColor = newColor

        Me.MarkerSize = 7
        Me.CustomProperties = "LabelStyle=Top"

        ' Both points start at the origin, so the phasor has zero length until the points are
        ' changed. Only the second point gets a circle marker, so only the tip is marked.
        Points.AddXY(0, 0)
        Points.AddXY(0, 0)
        Points(1).MarkerStyle = DataVisualization.Charting.MarkerStyle.Circle

        ' Hidden from the legend because the chart uses hand-built legend items instead.
        Me.IsVisibleInLegend = False

    End Sub

End Class


''' <summary>
''' Creates new ChartSerieLenged custom item for the phasor chart.
''' </summary>
''' <remarks></remarks>
Public Class objLegendItemPolar
    Inherits DataVisualization.Charting.LegendItem

    ''' <summary>
    ''' Each item has two empty text cells, a left-aligned name and a right-aligned value. The cells
    ''' are named by the two arguments so they can be found by name, and both use the item colour.
    ''' </summary>
    Public Sub New(ByVal NameCell1 As String, ByVal NameCell2 As String, ByVal newColor As Color)

        Me.ImageStyle = DataVisualization.Charting.LegendImageStyle.Line
        '--Add Cell---

        Me.Cells.Add(DataVisualization.Charting.LegendCellType.Text, "", Drawing.ContentAlignment.MiddleLeft)
        Me.Cells.Add(DataVisualization.Charting.LegendCellType.Text, "", Drawing.ContentAlignment.MiddleRight)
        '--Name Cell--
        Me.Cells(0).Name = NameCell1
        Me.Cells(0).Margins.Left = 25
        Me.Cells(0).Margins.Right = 25
        Me.Cells(0).ForeColor = newColor
        '--Value Cell--
        Me.Cells(1).Name = NameCell2
        Me.Cells(1).Margins.Left = 25
        Me.Cells(1).Margins.Right = 25
        Me.Cells(1).ForeColor = newColor

    End Sub

End Class
