' Builds a stacked-bar chart with one category per key and two stacked series whose matching
' points carry the same DataKey and LimitKey properties. Each category is labelled with the given
' text. Percent and MinMaxIndex are only stored here. A right-click shows the same simulation or
' measurements popups as the min-max chart.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objQualityChart
    Inherits Chart

    Public Percent As Boolean
    Public MinMaxIndex As Byte

    ''' <summary>
    ''' SeriesText and LimitKey are read at every index of SeriesKey, so they must be at least as
    ''' long as SeriesKey.
    ''' </summary>
    Public Sub New(ByVal newName As String, ByVal newPercent As Boolean, ByVal TitleY As String, ByVal ScaleX As Boolean, ByVal newMinMaxIndex As Byte, ByVal SeriesKey() As String, ByVal SeriesText() As String, ByVal LimitKey() As String)
        Me.Name = newName

        Percent = newPercent
        MinMaxIndex = newMinMaxIndex

        'Create default style
        Dim myStyle As objChartStyleIni = New objChartStyleIni(Me, True, False, New Point(10, 0), New Size(90, 92))

        'Title
        Me.ChartAreas(0).AxisX.Title = TitleY
        Me.ChartAreas(0).AxisY.TitleAlignment = StringAlignment.Far
        Me.ChartAreas(0).AxisX.MajorGrid.Enabled = False
        Me.ChartAreas(0).AxisX.MajorTickMark.Enabled = False
        Me.ChartAreas(0).Area3DStyle.PointDepth = 2

        If ScaleX Then
            Me.ChartAreas(0).InnerPlotPosition.Height = 80
        Else 'Hide Y scale
            Me.ChartAreas(0).AxisY.LabelStyle.Enabled = False
        End If

        ' The chart named Frequency overrides the inner plot to Y offset 5 and height 75, whatever
        ' ScaleX is.
        If newName = "Frequency" Then
            Me.ChartAreas(0).InnerPlotPosition.Y = 5
            Me.ChartAreas(0).InnerPlotPosition.Height = 75
        End If

        Me.Series.Add("Series1")
        Me.Series(0).ChartArea = "Area1"
        Me.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar

        Me.Series.Add("Series2")
        Me.Series(1).ChartArea = "Area1"
        Me.Series(1).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar

        ' Points are numbered in reverse, so the first key gets the highest X. With three keys
        ' (UBound 2), i=0 gets X 3 and i=2 gets X 1.
        For i As Integer = 0 To UBound(SeriesKey)
            Me.Series(0).Points.AddXY(UBound(SeriesKey) - i + 1, 0)
            Me.Series(0).Points(i)("DataKey") = SeriesKey(i)
            Me.Series(0).Points(i)("LimitKey") = LimitKey(i)

            Me.Series(1).Points.AddXY(UBound(SeriesKey) - i + 1, 0)
            Me.Series(1).Points(i)("DataKey") = SeriesKey(i)
            Me.Series(1).Points(i)("LimitKey") = LimitKey(i)

            ' Each label spans half a unit on each side of its point; with UBound 2, i=0 spans 2.5
            ' to 3.5 around X 3.
            Me.ChartAreas(0).AxisX.CustomLabels.Add(UBound(SeriesKey) - i + 0.5, UBound(SeriesKey) - i + 1.5, SeriesText(i))
        Next

    End Sub

    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        ' In simulation mode the simulation menu opens. Otherwise the measurements popup is
        ' prepared before the grid menu opens at the click point.
        If MyMeasurements.Simulation Then
            frmMeritve.PopupSimulation.Show(Me, e.Location)
        Else
            frmMeritve.PopUpMeassurements()
            frmMeritve.PopupGrid.Show(Me, e.Location)
        End If

    End Sub
End Class
