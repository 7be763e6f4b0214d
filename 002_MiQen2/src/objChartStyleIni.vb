' Applies the common look to a chart and creates its single chart area, "Area1", which callers
' then address as ChartAreas(0). Optional flags add a 3D view or make the area fill the whole
' chart. The inner plot rectangle is always set from the given location and size.
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objChartStyleIni
    Sub New(ByRef Chart As Chart, Style3D As Boolean, FazorChart As Boolean, newLocation As Point, newSize As Size)
        With Chart
            .Dock = DockStyle.Fill
            .BackColor = Color.FromKnownColor(KnownColor.Window)
            .AntiAliasing = AntiAliasingStyles.All
            ' The chart must not already have an area, so that index 0 is this new "Area1".
            .ChartAreas.Add("Area1")
            .ChartAreas(0).BackColor = Color.WhiteSmoke
            .ChartAreas(0).AxisX.MajorGrid.LineColor = Color.LightGray
            .ChartAreas(0).AxisY.MajorGrid.LineColor = Color.LightGray
            If Style3D Then
                .ChartAreas(0).Area3DStyle.Enable3D = True
                .ChartAreas(0).Area3DStyle.Inclination = 0
                .ChartAreas(0).Area3DStyle.Rotation = 10
                .ChartAreas(0).Area3DStyle.WallWidth = 3
                .ChartAreas(0).Area3DStyle.PointGapDepth = 25
                .ChartAreas(0).Area3DStyle.PointDepth = 25
                ' When 3D is on, automatic label fitting is turned off for both axes.
                .ChartAreas(0).AxisX.IsLabelAutoFit = False
                .ChartAreas(0).AxisY.IsLabelAutoFit = False
            End If
            If FazorChart Then
                .ChartAreas(0).Position.X = 0
                .ChartAreas(0).Position.Y = 0
                .ChartAreas(0).Position.Height = 100
                .ChartAreas(0).Position.Width = 100
            End If
            ' The chart library reads these values as percentages of the area. For example, (7,
            ' 55) with size (90, 42) places the plot in the lower part of the area.
            .ChartAreas(0).InnerPlotPosition.X = newLocation.X
            .ChartAreas(0).InnerPlotPosition.Y = newLocation.Y
            .ChartAreas(0).InnerPlotPosition.Width = newSize.Width
            .ChartAreas(0).InnerPlotPosition.Height = newSize.Height
        End With
    End Sub
End Class
