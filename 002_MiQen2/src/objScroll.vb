''' <summary>
''' Provides two chart-page widgets: a bottom toolbar for moving through time and a header panel for
''' chart titles. objChartScroll is built around a late-bound page object, from which it reads
''' StartDate and EndDate and on which it calls RefreshCharts. On a "Recorder" page, the day, week
''' and month buttons set the interval and ScrollMinMax rebuilds the scrollbar range. Dragging the
''' scrollbar only updates a text label, and RefreshCharts runs once the scroll ends. A "Quality"
''' page is locked to weeks, and the scrollbar walks the quality report list by index.
''' objChartHeader lays out six labels, and its public TextDate label is kept for callers to set
''' later.
''' </summary>
Public Class objChartScroll
    Inherits ToolStrip

    Private WithEvents btnDay As New ToolStripButton(ResLang.GetString("Res12_Time_11"))
    Private WithEvents btnWeek As New ToolStripButton(ResLang.GetString("Res12_Time_15"))
    Private WithEvents btnMonth As New ToolStripButton(ResLang.GetString("Res12_Time_19"))
    Private WithEvents ScrollBar As New HScrollBar
    ''' <summary>
    ''' Late-bound page object; it must expose StartDate, EndDate and RefreshCharts.
    ''' </summary>
    Private PageObject As Object
    Private PageType As String
    Private ToolTipLabel As ToolStripLabel
    Private Scrolling As Boolean = False
    Private DateInterval As DateInterval = Microsoft.VisualBasic.DateInterval.Day
    Private DateSelected As Date
    Private StartDate As Date
    Private EndDate As Date
    ''' <summary>
    ''' Set to False while ScrollMinMax rewrites the range, so ScrollBar_Scroll exits instead of
    ''' acting on half-updated values.
    ''' </summary>
    Private RefreshScroll As Boolean = True
    ''' <summary>
    ''' Report index last sent to RefreshCharts on a Quality page.
    ''' </summary>
    Private IndexSelected As Int16

    Sub New(ByVal MyPageObject As Object, ByVal myPageType As String)
        MyBase.New()
        PageObject = MyPageObject
        PageType = myPageType

        ' Both dates are fixed here, so the scroll range can only cover the period the page held
        ' when this toolbar was built.
        StartDate = MyPageObject.StartDate
        EndDate = MyPageObject.EndDate
        DateSelected = MyPageObject.StartDate

        Dock = DockStyle.Bottom
        ShowItemToolTips = False
        GripStyle = ToolStripGripStyle.Hidden
        CanOverflow = False

        Items.Add(New ToolStripSeparator)
        Items.Add(btnDay)
        Items.Add(btnWeek)
        Items.Add(btnMonth)
        Items.Add(New ToolStripSeparator)
        Items.Add(New ToolStripControlHost(ScrollBar))

        ToolTipLabel = New ToolStripLabel
        ToolTipLabel.Alignment = ToolStripItemAlignment.Right
        ToolTipLabel.AutoSize = False
        ToolTipLabel.Width = MyAnalyzes.MeasGroupMaxLen - 13
        Items.Add(ToolTipLabel)

        If PageType = "Recorder" Then btnDay.Checked = True
        ' Quality pages only move by week, so the other two interval buttons are disabled.
        If PageType = "Quality" Then
            btnWeek.Checked = True
            DateInterval = Microsoft.VisualBasic.DateInterval.WeekOfYear
            btnDay.Enabled = False
            btnMonth.Enabled = False
        End If


        ' Sizing must happen after all items are added, because ResizeScroll measures them.
        Me.ResizeScroll(My.Forms.frmGrafAnalize.Width)
        Me.ScrollMinMax()

    End Sub

    Private Sub btnDay_Click(sender As Object, e As System.EventArgs) Handles btnDay.Click
        ' Clicking the interval that is already active does nothing, so the charts are not
        ' redrawn.
        If DateInterval = Microsoft.VisualBasic.DateInterval.Day Then Exit Sub

        DateInterval = Microsoft.VisualBasic.DateInterval.Day
        btnDay.Checked = True
        btnWeek.Checked = False
        btnMonth.Checked = False
        ' The range is rebuilt before refreshing, because ScrollMinMax snaps DateSelected to the
        ' new interval.
        ScrollMinMax()
        PageObject.RefreshCharts(DateSelected, DateInterval)
    End Sub

    Private Sub btnWeek_Click(sender As Object, e As System.EventArgs) Handles btnWeek.Click
        If DateInterval = Microsoft.VisualBasic.DateInterval.WeekOfYear Then Exit Sub

        DateInterval = Microsoft.VisualBasic.DateInterval.WeekOfYear
        btnDay.Checked = False
        btnWeek.Checked = True
        btnMonth.Checked = False
        ScrollMinMax()
        PageObject.RefreshCharts(DateSelected, DateInterval)
    End Sub

    Private Sub btnMonth_Click(sender As Object, e As System.EventArgs) Handles btnMonth.Click
        If DateInterval = Microsoft.VisualBasic.DateInterval.Month Then Exit Sub

        DateInterval = Microsoft.VisualBasic.DateInterval.Month
        btnDay.Checked = False
        btnWeek.Checked = False
        btnMonth.Checked = True
        ScrollMinMax()
        PageObject.RefreshCharts(DateSelected, DateInterval)
    End Sub

    ''' <summary>
    ''' The scrollbar takes whatever width the other items leave. For example, a form width of 800
    ''' with 300 pixels of other items gives 800 - 300 - 30 = 470.
    ''' </summary>
    Public Sub ResizeScroll(ByVal FormWidth As Int16)
        Dim ControlsWidth As Int16 = 0
        For Each Item In Items
            ' The host holding the scrollbar is skipped by its exact type name, so only the
            ' fixed-size items, including the label, are counted.
            If Not (Item.GetType.Name = "ToolStripControlHost") Then ControlsWidth += Item.Width
        Next
        ScrollBar.Width = FormWidth - ControlsWidth - 30
    End Sub

    Private Sub ScrollMinMax()
        ' Any failing assignment, such as a Value outside Minimum..Maximum, is skipped silently
        ' and the next line still runs.
        On Error Resume Next

        RefreshScroll = False
        ScrollBar.Minimum = 0
        ' With LargeChange at 1, a user can scroll all the way to Maximum, because an HScrollBar's
        ' highest reachable value is Maximum - LargeChange + 1.
        ScrollBar.LargeChange = 1
        ScrollBar.Value = 0
        Select Case PageType
            Case "Recorder"
                ' Week view counts whole seven-day steps, matching DateAdd below.
                Dim DiffInterval As Microsoft.VisualBasic.DateInterval = DateInterval
                If DateInterval = Microsoft.VisualBasic.DateInterval.WeekOfYear Then DiffInterval = Microsoft.VisualBasic.DateInterval.Weekday
                ' DateDiff counts interval boundaries between the two dates. For a month interval
                ' from Jan 15 to Apr 2, the result is 3, giving positions 0 to 3.
                ScrollBar.Maximum = DateDiff(DiffInterval, StartDate, EndDate)
                ScrollBar.Value = DateDiff(DiffInterval, StartDate, DateSelected)

                ' The selection is snapped to StartDate plus whole intervals. With StartDate Jan
                ' 15 and a selection of Feb 20 in month mode, Value is 1 and DateSelected becomes
                ' Feb 15.
                DateSelected = DateAdd(DateInterval, ScrollBar.Value, StartDate)
            Case "Quality"
                ' There is one position per report, so positions run from 0 to Count - 1.
                ' Switching to this page always selects the first report.
                ScrollBar.Maximum = My.Forms.frmAnalize.PageQuality.QualityReports.Reports.Count - 1
                ScrollBar.Value = 0
                IndexSelected = ScrollBar.Value
        End Select
        RefreshScroll = True
    End Sub

    Private Sub ScrollBar_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBar.Scroll
        If Not RefreshScroll Then Exit Sub

        Dim DateTicks As String
        Dim DateReport As Date

        Select Case PageType
            Case "Recorder"
                ' Each position maps to StartDate plus that many intervals, which is the same
                ' mapping ScrollMinMax uses.
                Dim SelectedDate As Date = DateAdd(DateInterval, e.NewValue, StartDate)
                ' Charts are refreshed only when a drag or click finishes. Intermediate scroll
                ' events only update the label.
                If e.Type = ScrollEventType.EndScroll Then
                    ToolTipLabel.Text = ""
                    If DateSelected = SelectedDate Then Exit Sub
                    DateSelected = SelectedDate
                    ' The scrollbar stays disabled while the charts redraw. DoEvents processes
                    ' pending messages before it is turned back on.
                    ScrollBar.Enabled = False
                    PageObject.RefreshCharts(DateSelected, DateInterval)
                    Application.DoEvents()
                    ScrollBar.Enabled = True
                Else
                    Select Case DateInterval
                        Case Microsoft.VisualBasic.DateInterval.Day
                            ToolTipLabel.Text = SelectedDate.Date
                        Case Microsoft.VisualBasic.DateInterval.WeekOfYear
                            ' The week number is DayOfYear \ 7 + 1. For example, Jan 10 has
                            ' DayOfYear 10, so 10 \ 7 + 1 = 2.
                            ToolTipLabel.Text = ResLang.GetString("Res12_Time_15") & " " & SelectedDate.DayOfYear \ 7 + 1 & ", " & SelectedDate.Year
                        Case Microsoft.VisualBasic.DateInterval.Month
                            ToolTipLabel.Text = StrConv(Format(SelectedDate, "MMMM yyyy"), VbStrConv.ProperCase)
                    End Select
                End If

            Case "Quality"
                If e.Type = ScrollEventType.EndScroll Then
                    ToolTipLabel.Text = ""
                    If IndexSelected = e.NewValue Then Exit Sub
                    IndexSelected = e.NewValue
                    ScrollBar.Enabled = False
                    ' The key for the chosen index identifies the report. It is passed to
                    ' RefreshCharts instead of a date.
                    DateTicks = My.Forms.frmAnalize.PageQuality.QualityReports.GetKey(e.NewValue)
                    PageObject.RefreshCharts(DateTicks, DateInterval)
                    Application.DoEvents()
                    ScrollBar.Enabled = True
                Else
                    DateTicks = My.Forms.frmAnalize.PageQuality.QualityReports.GetKey(e.NewValue)
                    ' The label shows the week of the report's EndDate, looked up by the same key,
                    ' using the same \ 7 + 1 numbering as above.
                    DateReport = My.Forms.frmAnalize.PageQuality.QualityReports.Reports.Item(DateTicks).EndDate
                    ToolTipLabel.Text = ResLang.GetString("Res60_MeasRes_Report") & " " & DateReport.DayOfYear \ 7 + 1 & "/" & DateReport.Year
                End If
        End Select

    End Sub


End Class

Public Class objChartHeader

    Public Panel As objPanel
    Public TextDate As objPanelLabel
    Sub New(ByVal Text As String, ByVal TypeOM As String, ByVal SerNo As String, ByVal Location As String, ByVal Description As String)
        ' Two rows and three columns, which the six labels added below fill.
        Dim RowHeights() As Single = {22, 20}
        Dim RowSizeTypes() As Integer = {1, 1}
        Dim ColumnWidths() As Single = {1, 1, 1}
        Dim ColumnSizeTypes() As Integer = {2, 2, 2}


        Panel = New objPanel("Header",
                             RowHeights,
                             RowSizeTypes,
                             ColumnWidths,
                             ColumnSizeTypes)

        Panel.Dock = DockStyle.Top
        ' 42 is the sum of the two row heights, 22 and 20.
        Panel.Height = 42

        Dim TextColor As Color = Color.FromKnownColor(KnownColor.WindowText)


        Panel.Controls.Add(New objPanelLabel("", TextColor, New Font("Microsoft Sans Serif", 8), ContentAlignment.MiddleLeft))
        ' The title goes in the second label position, with blank labels in the first and fourth
        ' positions around the content.
        Panel.Controls.Add(New objPanelLabel(Text, Color.CornflowerBlue, New Font("Tahoma", 11, FontStyle.Bold), ContentAlignment.BottomCenter))
        Panel.Controls.Add(New objPanelLabel(TypeOM & ", " & ResLang.GetString("Res13_frmDevices_SerNo") & ": " & SerNo, TextColor, New Font("Microsoft Sans Serif", 8), ContentAlignment.MiddleRight))
        Panel.Controls.Add(New objPanelLabel("", TextColor, New Font("Microsoft Sans Serif", 8), ContentAlignment.MiddleLeft))

        ' TextDate starts empty and is kept public so the page can write the shown date into it
        ' later.
        TextDate = New objPanelLabel("", TextColor, New Font("Tahoma", 9, FontStyle.Bold), ContentAlignment.MiddleCenter)
        Panel.Controls.Add(TextDate)

        Dim label As String = Trim(Description & Location)
        If Trim(Description) <> "" And Trim(Location) <> "" Then
            label = Description & ", " & Location
        End If
        Panel.Controls.Add(New objPanelLabel(label, TextColor, New Font("Microsoft Sans Serif", 8), ContentAlignment.TopRight))


    End Sub

End Class
