''' <summary>
''' Provides a chart control that fills its parent and shows only a column legend with three empty
''' one-cell text items. On every resize, frmMeritve.AutoFitLegend sets that legend's font to fit
''' the height. objQualityButton flips its Tag between 1 and 2 on each click, then runs the online
''' timer's tick at once and restarts the timer.
''' </summary>
Public Class objQualityLegend
    Inherits DataVisualization.Charting.Chart

    Public Sub New()
        MyBase.New()
        Me.Dock = DockStyle.Fill

        Legends.Add("Report")

        With Legends(0)
            .LegendStyle = DataVisualization.Charting.LegendStyle.Column
            .BackColor = Color.WhiteSmoke
            .BorderWidth = 0
            ' Text auto-fit is off; the font size is instead set by AutoFitLegend in Chart_Resize.
            .IsTextAutoFit = False
            .ShadowColor = Color.LightGray
            .ShadowOffset = 1
            .TextWrapThreshold = 100

            .Alignment = StringAlignment.Center
            .Docking = DataVisualization.Charting.Docking.Left
            .MaximumAutoSize = 100
            ' Position values are percentages of the chart, so the legend spans 20–100% across and
            ' 5–95% down.
            .Position.X = 20
            .Position.Width = 80
            .Position.Y = 5
            .Position.Height = 90

            Dim j As Integer
            For j = 1 To 3
                .CustomItems.Add(New objLegendItemQuality(""))
            Next
        End With
    End Sub

    Private Sub Chart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        My.Forms.frmMeritve.AutoFitLegend(Legends(0), Me.Height, 0, 1.5)
    End Sub
End Class

''' <summary>
''' Creates new marker ChartLenged custom item for QualityReport.
''' </summary>
''' <remarks></remarks>
Public Class objLegendItemQuality
    Inherits DataVisualization.Charting.LegendItem


    Public Sub New(ByVal newText As String)
        MyBase.New()

        Me.ImageStyle = DataVisualization.Charting.LegendImageStyle.Line
        '----TEXT CELL-----
        Me.Cells.Add(DataVisualization.Charting.LegendCellType.Text, newText, Drawing.ContentAlignment.MiddleLeft)

    End Sub
End Class


''' <summary>
''' Creates main form button  for QualityReport.
''' </summary>
''' <remarks></remarks>
Public Class objQualityButton
    Inherits System.Windows.Forms.Button

    Public Sub New()
        Me.Text = ""
        Me.Tag = 1
        Me.Anchor = AnchorStyles.None
        Me.Width = 120
        Me.Height = 30
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' Tag holds the current mode as 1 or 2, starting at 1.
        If Me.Tag = 1 Then Me.Tag = 2 Else Me.Tag = 1
        ' Stopping the timer, calling the tick handler directly with Nothing arguments and then
        ' re-enabling it refreshes the view at once and restarts the interval. The handler
        ' therefore must not use sender or e.
        My.Forms.frmMeritve.TimerOnLine.Enabled = False
        My.Forms.frmMeritve.TimerOnLine_Tick(Nothing, Nothing)
        My.Forms.frmMeritve.TimerOnLine.Enabled = True
    End Sub

End Class
