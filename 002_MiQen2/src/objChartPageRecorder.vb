' Builds one recorder page as a panel holding a header, a grid of chart controls and a hidden
' statistics grid. The constructor gathers measuring groups from the memory part's recorded
' parameters, then creates a data set that shares those groups, the bar field list and the
' statistics grid, loads one day from StartDate, and fills the chart grid. GetRecordedGroups has
' to run before the data set and charts are built, since both receive the same Groups and
' BarFields collections. RefreshCharts reloads and redraws, ChangeChartStatistics switches between
' the two views, and Copy and Print act on the visible one.
Imports System.Windows.Forms.DataVisualization.Charting
Imports MiQen2.xb_Deklaracije
Public Class objChartPageRecorder
    Inherits Panel
    Public NoOfCharts As Byte = 3
    Public MemoryPartKey As String
    Public TableName As String
    Public StartDate As Date = Now
    ''' <summary>
    ''' Field initializers run in order, so EndDate starts with the same Now value as StartDate; the
    ''' constructor overwrites both.
    ''' </summary>
    Public EndDate As Date = StartDate
    ''' <summary>
    ''' Keyed by measuring group number and passed by reference to the data set and to every chart
    ''' control.
    ''' </summary>
    Dim Groups As New Dictionary(Of Short, clsMeasuringGroup)
    Dim BarFields As New List(Of String)
    Dim MyHeader As objChartHeader
    Dim StatisticsGrid As objRecorderStatisticsGrid

    Public RecorderDataSet As clsRecorderDataSet
    Public ChartPanel As objPanel

    Public Sub New(ByVal myMemoryPartKey As String, ByVal MyTableName As String, ByVal Text As String,
                   ByVal TypeOM As String,
                   ByVal SerNo As String,
                   ByVal Location As String,
                   ByVal Description As String,
                   ByVal newStartDate As Date,
                   ByVal newEndDate As Date)
        Me.Dock = DockStyle.Fill

        MemoryPartKey = myMemoryPartKey

        TableName = MyTableName
        StartDate = newStartDate
        EndDate = newEndDate
        BarFields.Clear()

        ChartPanel = New objPanel("Charts", {1, 1, 1, 1}, {2, 2, 2, 2}, {1, 1}, {2, 2})
        ChartPanel.Dock = DockStyle.Fill
        ChartPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single

        Me.Controls.Add(ChartPanel)

        StatisticsGrid = New objRecorderStatisticsGrid
        StatisticsGrid.Visible = False
        Me.Controls.Add(StatisticsGrid)

        MyHeader = New objChartHeader(Text, TypeOM, SerNo, Location, Description)
        Me.Controls.Add(MyHeader.Panel)

        GetRecordedGroups(MemoryPartKey)

        ' Groups and BarFields are already filled here, so the data set and the first load see
        ' every recorded group.
        RecorderDataSet = New clsRecorderDataSet(MyAnalyzes.Parts(myMemoryPartKey).Interval, Groups, BarFields, StatisticsGrid)
        RecorderDataSet.GetDatafromDatabase(TableName, StartDate, DateInterval.Day)
        ' Passing True assigns the first groups to the new charts.
        ChangeNoOfCharts(MemoryPartKey, NoOfCharts, True)

        ' Shows only the start date; RefreshCharts later replaces this with the data set's own
        ' date text.
        MyHeader.TextDate.Text = newStartDate.Date
    End Sub

    Public Sub RefreshCharts(ByVal SeelctedDate As Date, ByVal Interval As DateInterval)
        ' Any failure while reloading or redrawing restores the cursor and shows the chart error
        ' message instead of raising.
        On Error GoTo ErrorHandler

        frmGrafAnalize.Cursor = Cursors.WaitCursor

        RecorderDataSet.GetDatafromDatabase(TableName, SeelctedDate, Interval)

        ' The cast holds because ChangeNoOfCharts adds only objParamSelectAndChartRecorder
        ' controls to ChartPanel.
        For Each MyChart As objParamSelectAndChartRecorder In ChartPanel.Controls
            MyChart.RefreshChart()
        Next

        ' Lets pending paint messages run before the header text and cursor are updated.
        Application.DoEvents()

        MyHeader.TextDate.Text = RecorderDataSet.GetDatesText

        frmGrafAnalize.Cursor = Cursors.Default

        Return

ErrorHandler:
        frmGrafAnalize.Cursor = Cursors.Default

        MsgNapakaGraf()
    End Sub

    Public Sub RefreshList()
        For Each MyChart As objParamSelectAndChartRecorder In ChartPanel.Controls
            MyChart.RefreshList()
        Next
    End Sub

    Public Sub ChangeNoOfCharts(ByVal MemoryPartKey As String, ByVal newNoOfCharts As Byte, ByVal SelectGroup As Boolean)
        ' Layout mapping: 6 gives 3 rows by 2 columns, 8 gives 4 by 2, and any other count is one
        ' column, so 3 gives 3 rows by 1 column.
        Select Case newNoOfCharts
            Case 6
                ChartPanel.RowCount = 3
                ChartPanel.ColumnCount = 2
            Case 8
                ChartPanel.RowCount = 4
                ChartPanel.ColumnCount = 2
            Case Else
                ChartPanel.RowCount = newNoOfCharts
                ChartPanel.ColumnCount = 1
        End Select

        'Dodava graf
        While ChartPanel.Controls.Count < newNoOfCharts
            ' New charts are appended at the end and existing charts are left alone.
            ChartPanel.Controls.Add(New objParamSelectAndChartRecorder(MemoryPartKey, Groups, Me, MyAnalyzes.MeasGroupMaxLen))
        End While

        'Odstranjuje graf
        While ChartPanel.Controls.Count > newNoOfCharts
            ' Removing from the end keeps the earlier charts and their selected groups.
            ChartPanel.Controls.RemoveAt(ChartPanel.Controls.Count - 1)
        End While

        NoOfCharts = newNoOfCharts

        ' Groups are handed out in the dictionary's enumeration order: with groups 1, 2, 3 and 4
        ' and three charts, charts 0 to 2 get groups 1 to 3 and group 4 is skipped; if there are
        ' fewer groups than charts, the extra charts keep their current group.
        If SelectGroup Then
            Dim NoOfShownTrends As Byte = 1
            For Each Group In Groups
                If NoOfShownTrends <= NoOfCharts Then
                    DirectCast(ChartPanel.Controls(NoOfShownTrends - 1), objParamSelectAndChartRecorder).ChangeGroup(Group.Key, Group.Value.GroupName)
                End If
                NoOfShownTrends += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only parameters with a group number above zero are used; a group is created the first time
    ''' its number appears, and a field name enters BarFields once if its group is marked ChartBar.
    ''' </summary>
    Private Sub GetRecordedGroups(ByVal MemoryPartKey As String)
        For Each p In MyAnalyzes.Parts(MemoryPartKey).RecordedParameters
            If p.Value.MeasGroup > 0 Then
                If Not Groups.ContainsKey(p.Value.MeasGroup) Then
                    Groups.Add(p.Value.MeasGroup, New clsMeasuringGroup(p.Value.MeasGroup))
                End If
                Groups(p.Value.MeasGroup).Params.Add(p.Key, p.Value)
                If MySMA.MeasurGroups(p.Value.MeasGroup).ChartBar AndAlso Not BarFields.Contains(p.Value.FieldName) Then
                    BarFields.Add(p.Value.FieldName)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The chart grid and the statistics grid are always shown one at a time.
    ''' </summary>
    Public Sub ChangeChartStatistics(ByVal ChartView As Boolean)
        ChartPanel.Visible = ChartView
        StatisticsGrid.Visible = Not ChartView
    End Sub
    ''' <summary>
    ''' In chart view the whole page, header included, is copied as a bitmap; in grid view the
    ''' selected cells are copied with headers, and the clipboard is left untouched when nothing is
    ''' selected.
    ''' </summary>
    Public Sub Copy()
        If ChartPanel.Visible Then
            frmGrafAnalize.Cursor = Cursors.WaitCursor

            Dim bmp As New Bitmap(Me.Width, Me.Height)
            DrawToBitmapWithChildren(Me, bmp, New Rectangle(0, 0, Me.Width, Me.Height))

            Clipboard.Clear()
            Clipboard.SetData(DataFormats.Bitmap, bmp)

            frmGrafAnalize.Cursor = Cursors.Default
        End If
        If StatisticsGrid.Visible Then
            StatisticsGrid.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

            Dim GridContent As DataObject = StatisticsGrid.GetClipboardContent()
            If GridContent IsNot Nothing Then
                Clipboard.Clear()
                Clipboard.SetDataObject(GridContent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The wait cursor covers only the chart capture; the statistics print runs after the cursor is
    ''' reset.
    ''' </summary>
    Public Sub Print()
        frmGrafAnalize.Cursor = Cursors.WaitCursor
        If ChartPanel.Visible Then
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            DrawToBitmapWithChildren(Me, bmp, New Rectangle(0, 0, Me.Width, Me.Height))

            PrintDocument("PrintChart", "", bmp)
        End If
        frmGrafAnalize.Cursor = Cursors.Default

        If StatisticsGrid.Visible Then
            PrintDocument("Print", "RecorderStatistics", Nothing)
        End If
    End Sub
End Class

''' <summary>
''' Holds one measuring group's name, ChartBar and AutoPrefix, copied from MySMA.MeasurGroups on
''' construction, plus its recorded parameters keyed by parameter key.
''' </summary>
Public Class clsMeasuringGroup
    Public GroupKey As Short
    Public GroupName As String
    Public ChartBar As Boolean
    Public Prefix As String
    Public Exponent As Short
    Public Minimum As Double
    Public Maximum As Double
    Public AutoPrefix As Boolean

    Public Params As New Dictionary(Of Short, objRecordingParam)

    Public Sub New(ByVal MyGroupKey As Short)
        GroupKey = MyGroupKey
        GroupName = MySMA.MeasurGroups(GroupKey).Name
        ChartBar = MySMA.MeasurGroups(GroupKey).ChartBar
        AutoPrefix = MySMA.MeasurGroups(GroupKey).AutoPrefix
    End Sub
End Class
