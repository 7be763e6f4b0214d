''' <summary>
''' Creates PowerChart.
''' </summary>
''' <remarks></remarks>
Public Class objPowerChart
    Inherits DataVisualization.Charting.Chart
    ''' <summary>
    ''' Holds the key that Chart_Resize uses to find this chart's page in MyMeasurements.Pages.
    ''' </summary>
    Private PageName As String

    Public Sub New(ByVal newName As String, ByVal newPageName As String)
        '--Base SETTINGS---
        Me.Name = newName
        PageName = newPageName

        Dim e As New objChartStyleIni(Me, True, False, New Point(6, 0), New Size(95, 90))

        ' The X axis runs from 0.4 to 96.5, just around the 96 columns added below, with a grid
        ' interval of 4 columns.
        ChartAreas(0).AxisX.Interval = 4
        ChartAreas(0).AxisX.IntervalOffset = 0.1
        ChartAreas(0).AxisX.Minimum = 0.4
        ChartAreas(0).AxisX.Maximum = 96.5

        'Add PowerData serie
        Series.Add("Power")
        With Series(0)
            ' This must match the name of the area created by objChartStyleIni; the "Upgrade"
            ' legend docks to the same name.
            .ChartArea = "Area1"
            .ChartType = DataVisualization.Charting.SeriesChartType.Column
            .IsVisibleInLegend = False
            Dim j As Byte

            ' Byte j takes the values 0, 2, …, 46, which is 24 passes. Each pass adds 4
            ' zero-valued points and one custom label, giving 96 columns in total.
            For j = 0 To 46 Step 2

                .Points.Add(New objPowerDataPoint)
                .Points.Add(New objPowerDataPoint)
                .Points.Add(New objPowerDataPoint)
                .Points.Add(New objPowerDataPoint)
                ChartAreas(0).AxisX.CustomLabels.Add(j * 4 - 2, (j + 1) * 4 - 1, j & ":00")
            Next
        End With

        'Add Legend
        Legends.Add("Legend1")
        With Legends(0)
            .BackColor = Color.WhiteSmoke
            .ShadowColor = Color.LightGray
            .ShadowOffset = 1
            .Alignment = StringAlignment.Center
            .Docking = DataVisualization.Charting.Docking.Bottom
            .LegendStyle = DataVisualization.Charting.LegendStyle.Row

            ' The legend texts come from the ResLang resources. The swatch colours set the "today"
            ' and "yesterday" entries apart.
            .CustomItems.Add(New objLegendItemPower(ResLang.GetString("Res60_MeasRes_Today"), Color.CornflowerBlue))
            .CustomItems.Add(New objLegendItemPower(ResLang.GetString("Res60_MeasRes_Yesterday"), Color.Gainsboro))
            ' The transparent colour hides the swatch, so this entry shows only its text.
            .CustomItems.Add(New objLegendItemPower("Σ = ", Color.Transparent))

        End With

        Legends.Add("Upgrade")
        With Legends(1)
            .BackColor = Color.WhiteSmoke
            .BorderColor = Color.LightGray
            .DockedToChartArea = "Area1"
            .Alignment = StringAlignment.Center
            .Docking = DataVisualization.Charting.Docking.Left
            ' The upgrade message legend starts hidden and is shown only when Enabled is set to
            ' True.
            .Enabled = False

            .CustomItems.Add(New objLegendItemPower(ResLang.GetString("Res99_06_Msg_LoadProfileUpgrade"), Color.Transparent))
        End With
    End Sub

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
        ' Resizes can happen before the page's Graphics exist; without this check the lookup below
        ' would dereference Nothing.
        If IsNothing(MyMeasurements.Pages(Me.PageName).Graphics) Then Exit Sub
        ' Copies the font size of the page's phasor chart legend, so both charts' legends stay the
        ' same size. Legends(0) must be set first because the next line reads its size.
        Legends(0).Font = New System.Drawing.Font("Arial", MyMeasurements.Pages(Me.PageName).Graphics.FazorChart.Legends(0).Font.Size)
        Legends(1).Font = New System.Drawing.Font("Arial", Legends(0).Font.Size)
    End Sub
End Class

''' <summary>
''' Creates new PowerData ChartLenged custom item for PowerChart.
''' </summary>
''' <remarks></remarks>
Public Class objLegendItemPower
    Inherits DataVisualization.Charting.LegendItem

    Public Sub New(ByVal newText As String, ByVal newColor As Color)

        Me.ImageStyle = DataVisualization.Charting.LegendImageStyle.Rectangle
        Me.BorderWidth = 0
        ' With no cells added, the item shows its Name as the legend text.
        Me.Name = newText
        Me.Color = newColor

    End Sub
End Class


Public Class objPowerDataPoint
    Inherits DataVisualization.Charting.DataPoint
    Public Sub New()
        Me.BorderWidth = 0
        Me.BorderColor = Color.OrangeRed
        ' A single Y value of 0 makes every column start empty. The OrangeRed border shows only
        ' once BorderWidth is raised above 0.
        Me.YValues = New Double() {0.0}
    End Sub
End Class
