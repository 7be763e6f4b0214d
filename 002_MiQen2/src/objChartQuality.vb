''' <summary>
''' Builds a horizontal stacked-bar chart with two series, Series1 and Series2, each holding one
''' zero-valued point per entry of SeriesKey. Each point is tagged with the matching DataKey and
''' LimitKey custom properties, so SeriesText and LimitKey need at least as many entries as
''' SeriesKey. Points get X = UBound(SeriesKey) - dgr + 1, so with three keys the first gets 3 and
''' the last gets 1. Each custom label spans half a unit either side of its point, e.g. 2.5 to 3.5
''' for the first. ScaleX either shrinks the inner plot to 80 percent height or hides the value-axis
''' labels, and a chart named Frequency gets its own plot position. Percent and MinMaxIndex are only
''' stored here. A right click rebuilds a one-item menu whose Copy calls the owning page's Copy.
''' </summary>
Public Class objChartQuality
  Inherits DataVisualization.Charting.Chart
  Public Percent As Boolean
  Public MinMaxIndex As Byte
  Private PopUpMenu As New ContextMenuStrip
  Private PageQuality As objChartPageQuality

  Public Sub New(ByVal MyPageQuality As objChartPageQuality, ByVal newName As String, ByVal newPercent As Boolean, ByVal TitleY As String, _
                 ByVal ScaleX As Boolean, ByVal newMinMaxIndex As Byte, ByVal SeriesKey() As String, ByVal SeriesText() As String, ByVal LimitKey() As String)
    Dim MyChartStyle As objChartStyleIni
    Dim dgr As Integer


    Name = newName
    Percent = newPercent
    MinMaxIndex = newMinMaxIndex
    PageQuality = MyPageQuality

    MyChartStyle = New objChartStyleIni(Me, True, False, New Point(10, 0), New Size(90, 92))
    ChartAreas(0).AxisX.Title = TitleY
    ChartAreas(0).AxisY.TitleAlignment = StringAlignment.Far
    ChartAreas(0).AxisX.MajorGrid.Enabled = False
    ChartAreas(0).AxisX.MajorTickMark.Enabled = False
    ChartAreas(0).Area3DStyle.PointDepth = 2
    If ScaleX Then
      ChartAreas(0).InnerPlotPosition.Height = 80
    Else
      ChartAreas(0).AxisY.LabelStyle.Enabled = False
    End If
    If newName = "Frequency" Then
      ChartAreas(0).InnerPlotPosition.Y = 5
      ChartAreas(0).InnerPlotPosition.Height = 75
    End If

    Series.Add("Series1")
    Series(0).ChartArea = "Area1"
    Series(0).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar

    Series.Add("Series2")
    Series(1).ChartArea = "Area1"
    Series(1).ChartType = DataVisualization.Charting.SeriesChartType.StackedBar

    For dgr = 0 To UBound(SeriesKey)
      Series(0).Points.AddXY(UBound(SeriesKey) - dgr + 1, 0)
      Series(0).Points(dgr).Item("DataKey") = SeriesKey(dgr)
      Series(0).Points(dgr).Item("LimitKey") = LimitKey(dgr)

      Series(1).Points.AddXY(UBound(SeriesKey) - dgr + 1, 0)
      Series(1).Points(dgr).Item("DataKey") = SeriesKey(dgr)
      Series(1).Points(dgr).Item("LimitKey") = LimitKey(dgr)

      ChartAreas(0).AxisX.CustomLabels.Add(UBound(SeriesKey) - dgr + 0.5, UBound(SeriesKey) - dgr + 1.5, SeriesText(dgr))
    Next
  End Sub


  Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      PopUpMenu.Items.Clear()

      Dim mnu As ToolStripMenuItem
      mnu = New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, AddressOf PopUpGrid_Click)
      mnu.Name = "Copy"
      PopUpMenu.Items.Add(mnu)

      PopUpMenu.Show(Me, e.Location)
    End If
  End Sub

  Public Sub PopUpGrid_Click(ByVal sender As Object, ByVal e As EventArgs)
    Select Case sender.Name
      Case Is = "Copy" : PageQuality.Copy()
    End Select
  End Sub
End Class
