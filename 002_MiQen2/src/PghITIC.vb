' Builds a page that plots events as duration against percent of nominal, with two fixed stepped
' limit lines, plus a selector, a header and copy and print actions. The page constructor places
' the chart and the selector in a layout panel. It also uses the device's report style to decide
' whether events are treated as multiphase. RefreshCharts loads one quality report's event rows
' from the database and turns each row into a point of duration in seconds against value. It adds
' the point to the series named by parameter and phase, then sizes the logarithmic duration axis
' to the longest event. The chart's context menu calls back into the page for copying, and both
' copy and print render the whole page into a bitmap.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports MiQen2.OleDb
Imports System.Text

''' <summary>
''' Panel containing:
''' - panel with 1 chart and selector
''' </summary>
''' <remarks></remarks>
Public Class objChartPageITIC
  Inherits Panel
  Public NoOfCharts As Byte = 1
  Public MemoryPartKey As String
  Public TableName As String
  ''' <summary>
  ''' EndDate is initialised from StartDate, so both begin at the creation time until the
  ''' constructor overwrites them.
  ''' </summary>
  Public StartDate As Date = Now
  Public EndDate As Date = StartDate
  Public ChartPanel As objPanel
  Private MultiPhase As Boolean = False

  ''' <summary>
  ''' TypeOM is set before the device lookup that decides MultiPhase, and the chart is created
  ''' before the selector because the selector receives the chart instance.
  ''' </summary>
  Public Sub New(ByVal myMemoryPartKey As String, ByVal MyTableName As String, ByVal Text As String, ByVal MyTypeOM As String, ByVal SerNo As String, ByVal Location As String, ByVal Description As String, ByVal MyFrequency As Short, ByVal newStartDate As Date, ByVal newEndDate As Date)

    Dock = DockStyle.Fill
    MemoryPartKey = myMemoryPartKey
    TableName = MyTableName
    StartDate = newStartDate
    EndDate = newEndDate
    TypeOM = MyTypeOM


    ChartPanel = New objPanel("Charts", New Single() {1}, New Integer() {2}, New Single() {1, 200, 10}, New Integer() {2, 1, 1})
    ChartPanel.Dock = DockStyle.Fill
    ChartPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.None

    ChartITIC = New objChartITIC(Me, MyFrequency)
    ChartPanel.Controls.Add(ChartITIC)

    ' MultiPhase must be known here because it is passed to the selector and later to every event
    ' timestamp built in RefreshCharts.
    If MySMA.Devices(TypeOM).QualityReportStyle = 2 Then MultiPhase = True
    SelectorITIC = New objSelectorITIC(Me, ChartITIC, MultiPhase)
    ChartPanel.Controls.Add(SelectorITIC)

    Controls.Add(ChartPanel)
    MyHeader = New objChartHeader(Text, TypeOM, SerNo, Location, Description)
    Controls.Add(MyHeader.Panel)
  End Sub


  Dim ChartITIC As objChartITIC
  Dim SelectorITIC As objSelectorITIC

  Dim MyHeader As objChartHeader

  Private TypeOM As String

#Region "Izris"
  ''' <summary>
  ''' Reloads the points for the report chosen by SeelctedKey; the Interval argument is not read.
  ''' Any runtime error jumps to L0, which restores the cursor, closes the reader and connection and
  ''' shows the error message.
  ''' </summary>
  Public Sub RefreshCharts(ByVal SeelctedKey As String, ByVal Interval As DateInterval)
    On Error GoTo L0
    frmGrafAnalize.Cursor = Cursors.WaitCursor
    Dim newValue As Single
    Dim PointIndex As Long
    Dim TimeDuration As Single
    Dim MaxTimeDuration As Single
    Dim MaxPercent As Single

    Dim Report As objQualityReport = frmAnalize.PageQuality.QualityReports.Reports(SeelctedKey)

    Dim newStartDate As String = Date2SQL(Report.StartDate)
    ' The week figure is DayOfYear \ 7 + 1 of the end date, e.g. day 15 gives 15 \ 7 + 1 = 3,
    ' shown as 3/year followed by the date range.
    MyHeader.TextDate.Text = ResLang.GetString("Res60_MeasRes_Report") & " " & (Report.EndDate.DayOfYear \ 7 + 1) & "/" & Report.EndDate.Year & "  (" & _
      Report.StartDate & "-" & Report.EndDate & ")"

    ' Processes pending messages so the new header text can repaint before the query runs.
    Application.DoEvents()

    ' ciscenje starih vnosoa
    Dim series As DataVisualization.Charting.Series
    ' Only point series are emptied, so the line-type limit series built by the chart keep their
    ' points.
    For Each series In ChartITIC.Series
      If series.ChartType = SeriesChartType.Point Then series.Points.Clear()
    Next

    ' The upper bound is the day after the report end date, so rows stamped during the end day
    ' itself fall inside BETWEEN.
    Dim SQLQueryStr As String = "SELECT * FROM " & TableName & " WHERE T_Stamp BETWEEN " & newStartDate & _
           " AND " & Date2SQL(Report.EndDate.AddDays(1))

    Dim myCommand As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLQueryStr, MyAnalyzes.DbConnection)

    Dim myReader As OleDbDataReader
    ' The shared connection is opened only when closed, and it is closed again after reading, both
    ' on success and in the error path.
    If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then MyAnalyzes.DbConnection.Open()
    ' Starting at 1 means an empty result gives log 1 = 0, which later becomes the minimum axis
    ' range.
    MaxTimeDuration = 1
    MaxPercent = 1
    myReader = myCommand.ExecuteReader()
    While myReader.Read
      ' Rows are skipped when their Code is not a configured quality parameter or when that
      ' parameter is shown as a percentage.
      If MyAnalyzes.QualityParams.ContainsKey(myReader.Item("Code")) Then ' preveri, če parameter sploh uporabljam
        If MyAnalyzes.QualityParams(myReader.Item("Code")).Percent = False Then ' preveri, če parameter prikazujem absolutno

          ' kreiraj objekt
          Dim SeelctedParameterKey As String = MyAnalyzes.QualityParams(myReader.Item("Code")).ChartKey & "L" & myReader.Item("Phase")

          ' The timestamp combines the start and end stamps with their millisecond parts, and its
          ' Miliseconds is divided by 1000 to give seconds, e.g. 250 gives 0.25.
          Dim TimeSt As New objEventTimeStamp(CDate(myReader.Item("T_Stamp")), CShort(myReader.Item("StartMili")), CDate(myReader.Item("End")), CShort(myReader.Item("EndMili")), MultiPhase)
          TimeDuration = CSng(CDbl(TimeSt.Miliseconds) / 1000)
          ' Durations are held within 0.001 to 1,000,000 s because the X axis is logarithmic and
          ' cannot show zero or negative values.
          If TimeDuration <= 0 Then TimeDuration = 0.001
          If TimeDuration > 1000000 Then TimeDuration = 1000000

          If TimeDuration > MaxTimeDuration Then MaxTimeDuration = TimeDuration

          newValue = CSng(myReader.Item("Value1"))
          ' Rows with Code 85 get 100 added to Value1 before clamping, and every value is then
          ' held within 0 to 500, the Y axis range.
          If myReader.Item("Code") = 85 Then newValue += 100
          If newValue < 0 Then newValue = 0
          If newValue > 500 Then newValue = 500
          If newValue > MaxPercent Then MaxPercent = newValue

          ' A series with this key must already exist on the chart; the Series indexer raises an
          ' error for an unknown name, which ends in L0.
          ChartITIC.Series(SeelctedParameterKey).Points.Add()

          ' The new point is the last one, so its index is Count - 1.
          PointIndex = ChartITIC.Series(SeelctedParameterKey).Points.Count - 1
          ChartITIC.Series(SeelctedParameterKey).Points(PointIndex).XValue = TimeDuration
          ChartITIC.Series(SeelctedParameterKey).Points(PointIndex).YValues = New Double() {newValue}
        End If
      End If
    End While
    myReader.Close()
    MyAnalyzes.DbConnection.Close()

    ChartITIC.SetMaxPercent(500)

    ' izracunaj max potek casa 
    Dim DurLog As Double = Int(Math.Log(MaxTimeDuration) / Math.Log(10)) + 1
    ' DurLog is one more than the integer base-10 exponent of the longest duration, held within 3
    ' to 6. For example, 45 s gives Int(1.65) + 1 = 2, which is raised to 3, so the axis ends at
    ' 1000 s; 12000 s gives 4 + 1 = 5, so the axis ends at 100000 s.
    If DurLog <= 3 Then DurLog = 3
    If DurLog > 6 Then DurLog = 6
    ChartITIC.SetDuration(Math.Pow(10, DurLog))

    frmGrafAnalize.Cursor = Cursors.Default
    Exit Sub


' The reader is still Nothing if the failure came before ExecuteReader, hence the check before
' closing it.
L0: frmGrafAnalize.Cursor = Cursors.Default
    If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
    MyAnalyzes.DbConnection.Close()
    MsgNapakaGraf()
  End Sub

#End Region

#Region "Printing"

  ''' <summary>
  ''' Renders the panel and all its child controls into a bitmap of the panel's size, and puts it on
  ''' the clipboard in place of the previous contents.
  ''' </summary>
  Public Sub Copy()
    frmGrafAnalize.Cursor = Cursors.WaitCursor
    Dim objBmp As New Bitmap(Me.Width, Me.Height)
    DrawToBitmapWithChildren(Me, objBmp, New Rectangle(0, 0, Me.Width, Me.Height))
    Clipboard.Clear()
    Clipboard.SetData(DataFormats.Bitmap, objBmp)
    frmGrafAnalize.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Renders the page the same way as Copy, but hands the bitmap to PrintDocument.
  ''' </summary>
  Public Sub Print()
    frmGrafAnalize.Cursor = Cursors.WaitCursor
    Dim objBmp As New Bitmap(Me.Width, Me.Height)
    DrawToBitmapWithChildren(Me, objBmp, New Rectangle(0, 0, Me.Width, Me.Height))
    PrintDocument("PrintChart", "", objBmp)
    frmGrafAnalize.Cursor = Cursors.Default
  End Sub

#End Region
End Class


#Region "Graf ITIC"
''' <summary>
''' Chart of event duration against percent of nominal on a logarithmic X axis, with two red step
''' lines, Limit1 above and Limit2 below.
''' </summary>
Public Class objChartITIC
  Inherits Chart
  Private PopUpMenu As New ContextMenuStrip
  Private PageItic As objChartPageITIC

  ''' <summary>
  ''' SetDuration(1000) runs before the limit series exist, which is why it checks Series.Count. The
  ''' last point of each limit line then takes the axis maximum of 1000.
  ''' </summary>
  Public Sub New(ByVal MyPageITIC As objChartPageITIC, ByVal MyFequency As Short)
    MyBase.New()
    PageItic = MyPageITIC


    Dim ChartColor As Color = Color.Red
    Dim MyChartStyle As objChartStyleIni

    MyChartStyle = New objChartStyleIni(Me, False, False, New Point(10, 0), New Size(90, 92))

    With MyBase.ChartAreas(0).AxisX
      .Title = ResLang.GetString("Res12_Time_Duration")
      .TitleFont = New Font(.TitleFont.Name, 10)
      .Interval = 1
      .MajorGrid.Interval = 1
      .MajorGrid.IntervalOffset = 1
      .MajorGrid.LineDashStyle = ChartDashStyle.Dot
      ' The minimum of 0.0001 s keeps durations clamped to 0.001 s in RefreshCharts inside the
      ' plot.
      .IsLogarithmic = True
      .Minimum = 0.0001
      SetDuration(1000)
    End With
    With MyBase.ChartAreas(0).AxisY
      .Title = ResLang.GetString("Res85_NominalPercent")
      .TitleFont = New Font(.TitleFont.Name, 10)
      .MajorGrid.LineDashStyle = ChartDashStyle.Dot
      .Minimum = 0
      SetMaxPercent(500)
    End With
    ' User selection on both axes enables zooming, which the ZoomOut menu item resets.
    ChartAreas(0).CursorX.IsUserSelectionEnabled = True
    ChartAreas(0).CursorY.IsUserSelectionEnabled = True

    MyBase.Series.Add("Limit1")
    With MyBase.Series("Limit1")
      .ChartType = SeriesChartType.Line
      .Color = ChartColor
      .BorderWidth = 2
      .Points.Add()
      ' Limit1's first X is 0.01 / MyFequency seconds, e.g. 50 gives 0.0002 s. Repeated X values
      ' such as 0.003 and 0.5 draw vertical steps.
      .Points(0).XValue = 0.01 / MyFequency
      .Points(0).YValues = New Double() {500}
      .Points.Add()
      .Points(1).XValue = 0.001
      .Points(1).YValues = New Double() {200}
      .Points.Add()
      .Points(2).XValue = 0.003
      .Points(2).YValues = New Double() {140}
      .Points.Add()
      .Points(3).XValue = 0.003
      .Points(3).YValues = New Double() {120}
      .Points.Add()
      .Points(4).XValue = 0.5
      .Points(4).YValues = New Double() {120}
      .Points.Add()
      .Points(5).XValue = 0.5
      .Points(5).YValues = New Double() {110}
      .Points.Add()
      .Points(6).XValue = ChartAreas(0).AxisX.Maximum
      .Points(6).YValues = New Double() {110}
    End With

    MyBase.Series.Add("Limit2")
    With MyBase.Series("Limit2")
      .ChartType = SeriesChartType.Line
      .Color = ChartColor
      .BorderWidth = 2
      .Points.Add()
      ' Limit2 rises from 0 at 0.02 s, in vertical steps, to 70, 80 and then 90.
      .Points(0).XValue = 0.02
      .Points(0).YValues = New Double() {0}
      .Points.Add()
      .Points(1).XValue = 0.02
      .Points(1).YValues = New Double() {70}
      .Points.Add()
      .Points(2).XValue = 0.5
      .Points(2).YValues = New Double() {70}
      .Points.Add()
      .Points(3).XValue = 0.5
      .Points(3).YValues = New Double() {80}
      .Points.Add()
      .Points(4).XValue = 10
      .Points(4).YValues = New Double() {80}
      .Points.Add()
      .Points(5).XValue = 10
      .Points(5).YValues = New Double() {90}
      .Points.Add()
      .Points(6).XValue = ChartAreas(0).AxisX.Maximum
      .Points(6).YValues = New Double() {90}
    End With

  End Sub

  ''' <summary>
  ''' Sets the X maximum, rebuilds the decade labels and stretches both limit lines to it. Labels
  ''' are placed in exponent units of the log axis: label k spans k-4 to k-2 and is centred on
  ''' 10^(k-3) s, so k = 0 is 1 ms. For 1000, n1 = CByte(3 + 3) = 6, giving labels from 1 ms to 1000
  ''' s. LabelName has ten entries, so n1 may reach 9, which is a maximum of 10^6.
  ''' </summary>
  Public Sub SetDuration(ByVal MaxDuration As Long)
    Dim Caption As String
    Dim CaptionMS As String
    Dim LabelName() As String
    Dim n1 As Byte
    Dim k As Byte
    With MyBase.ChartAreas(0).AxisX
      Caption = ResLang.GetString("Res26_Unit_s")
      CaptionMS = ResLang.GetString("Res26_Unit_ms")
      .Maximum = MaxDuration
      LabelName = New String() {1 & " " & CaptionMS, 10 & " " & CaptionMS, 100 & " " & CaptionMS, 1 & " " & Caption, 10 & " " & Caption, _
       100 & " " & Caption, Fmt(1000, 0) & " " & Caption, Fmt(10000, 0) & " " & Caption, "100.000 " & Caption, ""}
      n1 = CByte(Math.Log(.Maximum) / Math.Log(10) + 3)
      .CustomLabels.Clear()
      For k = 0 To n1
        .CustomLabels.Add(k - 4, k - 2, LabelName(k))
      Next
    End With
    ' This guard covers the constructor call, which runs before the limit series are added.
    If MyBase.Series.Count > 0 Then
      MyBase.Series("Limit1").Points(6).XValue = MaxDuration
      MyBase.Series("Limit2").Points(6).XValue = MaxDuration
    End If
  End Sub

  ''' <summary>
  ''' A maximum of 500 gets labels every 100 and grid lines every 20; any other maximum gets 20 and
  ''' 10.
  ''' </summary>
  Public Sub SetMaxPercent(ByVal MaxPercent As Short)
    With MyBase.ChartAreas(0).AxisY
      If MaxPercent = 500 Then
        .Interval = 100
        .MajorGrid.Interval = 20
      Else
        .Interval = 20
        .MajorGrid.Interval = 10
      End If
      .Maximum = MaxPercent
    End With

  End Sub

  ''' <summary>
  ''' The menu is rebuilt on every right click, so ZoomOut is enabled only while either axis is
  ''' zoomed.
  ''' </summary>
  Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      PopUpMenu.Items.Clear()

      Dim mnu As ToolStripMenuItem
      mnu = New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, AddressOf PopUpGrid_Click)
      mnu.Name = "Copy"
      PopUpMenu.Items.Add(mnu)

      PopUpMenu.Items.Add(New ToolStripSeparator)
      mnu = New ToolStripMenuItem(ResLang.GetString("Res85_ZooomOut"), Nothing, AddressOf PopUpGrid_Click)
      mnu.Name = "ZoomOut"
      mnu.Enabled = ChartAreas(0).AxisX.ScaleView.IsZoomed Or ChartAreas(0).AxisY.ScaleView.IsZoomed
      PopUpMenu.Items.Add(mnu)

      PopUpMenu.Show(Me, e.Location)
    End If
  End Sub

  ''' <summary>
  ''' Dispatches on the menu item's Name through late binding. ZoomReset(0) undoes all zoom levels
  ''' on both axes.
  ''' </summary>
  Public Sub PopUpGrid_Click(ByVal sender As Object, ByVal e As EventArgs)
    Select Case sender.Name
      Case Is = "Copy" : PageItic.Copy()
      Case Is = "ZoomOut"
        ChartAreas(0).AxisX.ScaleView.ZoomReset(0)
        ChartAreas(0).AxisY.ScaleView.ZoomReset(0)
    End Select
  End Sub
End Class

#End Region
