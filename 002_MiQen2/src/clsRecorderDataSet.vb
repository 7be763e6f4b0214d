' Holds the data behind a recorder view: a "Statistics" table bound to a grid, a "Line" table of
' stored samples for a chosen day, week or month, and an optional "Bar" table of per-period
' counter increments. The constructor builds the statistics columns and one row per group
' parameter. GetDatafromDatabase then sets the date window, reloads Line, rebuilds Bar from Line
' when bar fields are given, and calls GetStatistics. GetStatistics reads Line and Bar and writes
' minimum, maximum, average and total into each parameter and into the statistics rows. It also
' picks each group's display exponent and adds scaled columns. Statistics rows are matched to
' parameters only by position, so the constructor and GetStatistics must walk Groups and Params in
' the same order.
Imports MiQen2.OleDb
Public Class clsRecorderDataSet
    Inherits DataSet


    ''' <summary>
    ''' Sample period in minutes; AddTableCounters moves each timestamp back by this much before
    ''' choosing its hour or day row.
    ''' </summary>
    Public SamplingTime As Byte
    ''' <summary>
    ''' Start and end of the loaded window, set by GetDatafromDatabase and read by AddTableCounters
    ''' and GetDatesText.
    ''' </summary>
    Public DatumZacetek As Date
    Public DatumKonec As Date
    ''' <summary>
    ''' Only Day, WeekOfYear and Month set a window; any other value leaves the start and end from
    ''' the previous load.
    ''' </summary>
    Public Interval As DateInterval
    Public Groups As Dictionary(Of Short, clsMeasuringGroup)
    ''' <summary>
    ''' The most recently filled "Line" table; AddTableCounters reads its rows by position.
    ''' </summary>
    Private LineChart As DataTable
    Private BarFields As List(Of String)
    Private StatisticsGrid As objRecorderStatisticsGrid

    Public Sub New(ByVal newSamplingTime As Byte, ByVal MyGroups As Dictionary(Of Short, clsMeasuringGroup), ByVal MyBarFields As List(Of String), ByVal MyStatisticsGrid As objRecorderStatisticsGrid)
        SamplingTime = newSamplingTime
        StatisticsGrid = MyStatisticsGrid
        Groups = MyGroups
        BarFields = MyBarFields
        ' Only the six columns added below are shown, and each binds to the table column of the
        ' same name through DataPropertyName.
        StatisticsGrid.AutoGenerateColumns = False
        Dim TblStatistics As New DataTable
        TblStatistics.TableName = "Statistics"
        Dim Column As DataColumn
        Dim GridColumn As objGridTextColumn

        Column = New DataColumn("Param", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Param", ResLang.GetString("Res60_MeasRes_Param"), 200, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        Column = New DataColumn("Value", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Value", ResLang.GetString("Res60_MeasRes_Value"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        Column = New DataColumn("Min", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Min", ResLang.GetString("Res86_Val_Min"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        Column = New DataColumn("Max", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Max", ResLang.GetString("Res86_Val_Max"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        Column = New DataColumn("Avg", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Avg", ResLang.GetString("Res86_Val_Avg"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        Column = New DataColumn("Total", Type.GetType("System.String"))
        TblStatistics.Columns.Add(Column)
        GridColumn = New objGridTextColumn("Total", ResLang.GetString("Res60_MeasRes_Total"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, True)
        StatisticsGrid.Columns.Add(GridColumn)
        GridColumn.DataPropertyName = GridColumn.Name

        ' One row per parameter, in group then parameter order; GetStatistics fills Min, Max, Avg
        ' and Total by counting rows in this same order.
        For Each GrpKdp In MyGroups
            For Each PrmKdp In GrpKdp.Value.Params
                Dim newRowStat As DataRow = TblStatistics.NewRow
                ' For groups 300, 310 and 320 the harmonic number is appended, e.g. text "U1" with
                ' harmonic 5 gives "U1 5".
                If GrpKdp.Key = 300 Or GrpKdp.Key = 310 Or GrpKdp.Key = 320 Then
                    newRowStat(0) = PrmKdp.Value.Text & " " & PrmKdp.Value.HarmonicNo
                Else
                    newRowStat(0) = PrmKdp.Value.Text
                End If

                newRowStat(1) = PrmKdp.Value.TextFunction
                TblStatistics.Rows.Add(newRowStat)
            Next
        Next
        Tables.Add(TblStatistics)
    End Sub

    Public Sub GetDatafromDatabase(ByVal TableName As String, ByVal SeelctedDate As Date, ByVal MyInterval As DateInterval)
        ' The connection is opened only when closed, and it is closed again after the fill below.
        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then
            MyAnalyzes.DbConnection.Open()
        End If

        Interval = MyInterval
        Select Case Interval
            Case DateInterval.Day
                DatumZacetek = SeelctedDate
                ' The day window keeps the time of day of the selected date and spans 24 hours
                ' from it.
                DatumKonec = SeelctedDate.AddDays(1)
            Case DateInterval.WeekOfYear
                DatumZacetek = SeelctedDate
                ' Weekday with vbMonday gives 1 for Monday up to 7 for Sunday. Subtracting it
                ' moves a Wednesday (3) back three days to the Sunday before, while a Sunday (7)
                ' is kept, so each week runs Sunday to Sunday.
                If Weekday(SeelctedDate, vbMonday) < 7 Then
                    DatumZacetek = SeelctedDate.AddDays(-Weekday(SeelctedDate, vbMonday))
                End If
                DatumKonec = DatumZacetek.AddDays(7)
            Case DateInterval.Month
                DatumZacetek = DateSerial(Year(SeelctedDate), Month(SeelctedDate), 1)
                ' End is midnight after the last day, so May gives 1 May to 1 June.
                DatumKonec = DatumZacetek.AddMonths(1)
        End Select

        Dim DatumZacSQL As String = Funkcije.Date2SQL(DatumZacetek)
        Dim DatumKonSQL As String = Funkcije.Date2SQL(DatumKonec)


        ' BETWEEN includes both ends, so a sample stamped exactly at the window end is loaded too.
        ' Rows are sorted by time because AddTableCounters subtracts each row's value from the
        ' next.
        Dim DbCommand As OleDbCommand = New OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp BETWEEN " & DatumZacSQL & " AND " & DatumKonSQL & " ORDER BY T_Stamp ASC", MyAnalyzes.DbConnection)
        Dim myAdapter As New OleDbDataAdapter(DbCommand)
        LineChart = New DataTable("Line")
        myAdapter.Fill(LineChart)
        ' Any earlier Line table is dropped so the set holds only the current window.
        If Tables.Contains("Line") Then
            Tables.Remove("Line")
        End If
        Tables.Add(LineChart)
        MyAnalyzes.DbConnection.Close()
        ' Bar is built before GetStatistics because bar groups take their statistics from it.
        If BarFields.Count > 0 Then AddTableCounters(BarFields)
        GetStatistics()
    End Sub

    Public Sub AddTableCounters(ByVal Fields As List(Of String))
        Dim TblCounters As New DataTable
        TblCounters.TableName = "Bar"
        Dim Column As New DataColumn("T_Stamp", Type.GetType("System.DateTime"))
        TblCounters.Columns.Add(Column)
        For Each PrmKdp In Fields
            Column = New DataColumn(PrmKdp, Type.GetType("System.Double"))
            ' Each counter starts at 0, so the rows added below with only a time get 0 in every
            ' field and the loop can add to them.
            Column.DefaultValue = 0
            TblCounters.Columns.Add(Column)
        Next

        Dim i As Byte
        Dim RowCount As Byte = 24

        Select Case Interval
            Case DateInterval.Day
                RowCount = 24
            Case DateInterval.WeekOfYear
                RowCount = 7
            Case DateInterval.Month
                ' Days in the month, for example 1 May to 1 June is 31 rows.
                RowCount = DateDiff(DateInterval.Day, DatumZacetek, DatumKonec)
        End Select

        For i = 0 To RowCount - 1
            Dim rowDatTim As Date
            ' Each row's time marks the middle of its bucket: half past each hour for a day, noon
            ' of each day otherwise. For example, row 2 of a day starting at midnight is 02:30.
            If Interval = DateInterval.Day Then
                rowDatTim = DateAdd(DateInterval.Hour, i, DatumZacetek)
                rowDatTim = DateAdd(DateInterval.Minute, 30, rowDatTim)
            Else
                rowDatTim = DateAdd(DateInterval.Day, i, DatumZacetek)
                rowDatTim = DateAdd(DateInterval.Hour, 12, rowDatTim)
            End If
            TblCounters.Rows.Add(rowDatTim)
        Next

        Dim CurTIm As Integer
        Dim LastTime As Integer
        CurTIm = 0
        LastTime = 0
        For Each MyRow In LineChart.Rows
            ' The bucket index is the hours (or days) from the window start to the timestamp moved
            ' back one sampling period. With 15 minutes and a midnight start, 01:00 becomes 00:45
            ' and lands in row 0.
            If Interval = DateInterval.Day Then
                CurTIm = DateDiff(DateInterval.Hour, DatumZacetek, DateAdd(DateInterval.Minute, -SamplingTime, CDate(MyRow("T_Stamp"))))
            Else
                CurTIm = DateDiff(DateInterval.Day, DatumZacetek, DateAdd(DateInterval.Minute, -SamplingTime, CDate(MyRow("T_Stamp"))))
            End If

            For Each PrmKdp In Fields
                ' Each row after the first adds its rise over the row before it, since LastTime -
                ' 1 is that row's index. Bars therefore show how much a cumulative counter grew in
                ' each bucket. The first row only sets the baseline, so its index, which can fall
                ' before the window start, is never used.
                If LastTime > 0 Then
                    TblCounters.Rows(CurTIm)(PrmKdp) += CDbl(MyRow(PrmKdp) - LineChart.Rows(LastTime - 1)(PrmKdp))
                End If
            Next
            LastTime += 1
        Next

        If Tables.Contains("Bar") Then
            Tables.Remove("Bar")
        End If
        Tables.Add(TblCounters)
    End Sub

    ''' <summary>
    ''' Builds the caption for the loaded window. A day gives the start date; a week gives "start -
    ''' end", where end is start plus 7; a month gives the capitalised month name with the year.
    ''' </summary>
    Public Function GetDatesText() As String
        Select Case Interval
            Case DateInterval.Day
                Return DatumZacetek.Date
            Case DateInterval.WeekOfYear
                Return DatumZacetek.Date & " - " & DatumKonec.Date
            Case DateInterval.Month
                Return StrConv(Format(DatumZacetek.Date, "MMMM"), vbProperCase) & " " & DatumZacetek.Year
            Case Else
                Return DatumZacetek.Date
        End Select

    End Function

    ''' <summary>
    ''' Called by GetDatafromDatabase once Line and Bar are in place. Each group reads from Bar if
    ''' it is a bar chart, otherwise from Line.
    ''' </summary>
    Private Sub GetStatistics()
        Dim Unit As String
        Dim Min As Double
        Dim Max As Double
        Dim AbsOfMlt As Double
        Dim First As Boolean
        Dim LchTbl As String = "Line"
        For Each GrpKdp In Groups
            If GrpKdp.Value.ChartBar Then
                LchTbl = "Bar"
            Else
                LchTbl = "Line"
            End If
            Min = 0
            AbsOfMlt = 0
            First = True
            For Each PrmKdp In GrpKdp.Value.Params
                ' Clearing always works on Line, even for bar groups, and happens before Compute,
                ' whose aggregates skip the cleared nulls.
                If PrmKdp.Value.NoNegative Then
                    For Each MyRow In Tables("Line").Rows  'Not all negative values must have been negative. Negative values caused by bad adc output should not be displayed
                        If MyRow(PrmKdp.Value.FieldName) < 0 Then MyRow(PrmKdp.Value.FieldName) = DBNull.Value
                    Next
                End If
                ' With no loaded rows the parameter statistics keep their old values and the group
                ' range stays 0; the last loop then blanks this row.
                If Tables("Line").Rows.Count > 0 Then
                    Dim TableObj = Tables(LchTbl).Compute("Min(" & PrmKdp.Value.FieldName & ")", "")
                    ' Compute returns DBNull when the column has no non-null value, and that is
                    ' stored as 0.
                    If TableObj Is DBNull.Value Then
                        PrmKdp.Value.Statistics.Minimum = 0
                    Else
                        PrmKdp.Value.Statistics.Minimum = CDbl(TableObj)
                    End If
                    ' The first parameter's minimum is taken as it is; after that only smaller
                    ' ones replace it.
                    If First Then Min = PrmKdp.Value.Statistics.Minimum
                    If PrmKdp.Value.Statistics.Minimum < Min Then Min = PrmKdp.Value.Statistics.Minimum

                    TableObj = Tables(LchTbl).Compute("Max(" & PrmKdp.Value.FieldName & ")", "")
                    If TableObj Is DBNull.Value Then
                        PrmKdp.Value.Statistics.Maximum = 0
                    Else
                        PrmKdp.Value.Statistics.Maximum = CDbl(TableObj)
                    End If
                    If First Then AbsOfMlt = PrmKdp.Value.Statistics.Maximum
                    If PrmKdp.Value.Statistics.Maximum > AbsOfMlt Then AbsOfMlt = PrmKdp.Value.Statistics.Maximum
                    First = False

                    TableObj = Tables(LchTbl).Compute("Avg(" & PrmKdp.Value.FieldName & ")", "")
                    If TableObj Is DBNull.Value Then
                        PrmKdp.Value.Statistics.Average = 0
                    Else
                        PrmKdp.Value.Statistics.Average = CDbl(TableObj)
                    End If
                    ' Only bar groups get a Total, the sum of their per-bucket increments.
                    If GrpKdp.Value.ChartBar Then
                        PrmKdp.Value.Statistics.Total = Tables(LchTbl).Compute("Sum(" & PrmKdp.Value.FieldName & ")", "")
                    End If
                End If
            Next
            ' The prefix is chosen from the larger magnitude of the group range, e.g. a minimum of
            ' -500 and a maximum of 200 give 500.
            Max = Math.Abs(AbsOfMlt)
            If Math.Abs(Min) > Max Then Max = Math.Abs(Min)
            If GrpKdp.Value.AutoPrefix Then
                Unit = ""
                'Fix prefixes according to biggest number on group
                Funkcije.AutoPredpona(Max, 33, "", Unit, GrpKdp.Value.Prefix, GrpKdp.Value.Exponent)
            Else
                ' Without auto prefix the values stay unscaled.
                GrpKdp.Value.Prefix = ""
                GrpKdp.Value.Exponent = 0
            End If
            ' The group range is scaled by the exponent, e.g. an exponent of -3 turns a maximum of
            ' 2500 into 2.5.
            GrpKdp.Value.Minimum = Min * 10 ^ GrpKdp.Value.Exponent
            GrpKdp.Value.Maximum = AbsOfMlt * 10 ^ GrpKdp.Value.Exponent
        Next
        For Each GrpKdp In Groups
            ' Groups with exponent 0 get no scaled columns.
            If GrpKdp.Value.Exponent <> 0 Then
                If GrpKdp.Value.ChartBar Then
                    LchTbl = "Bar"
                Else
                    LchTbl = "Line"
                End If

                For Each PrmKdp In GrpKdp.Value.Params
                    Dim Dc As DataColumn
                    Dim Exp As String

                    Dc = New DataColumn(PrmKdp.Value.FieldName & "_Scaled", Type.GetType("System.Double"))
                    Exp = PrmKdp.Value.FieldName & " * " & 10 ^ GrpKdp.Value.Exponent
                    ' A negative exponent divides instead, e.g. -3 gives "P / 1000". The number
                    ' written into the expression is then a whole power of ten rather than a
                    ' fraction whose text would depend on the culture's decimal separator.
                    If GrpKdp.Value.Exponent < 0 Then
                        Exp = PrmKdp.Value.FieldName & " / " & 10 ^ -GrpKdp.Value.Exponent
                    End If
                    Dc.Expression = Exp
                    Tables(LchTbl).Columns.Add(Dc)
                Next
            End If
        Next
        Dim RowIndex As Byte = 0
        Dim FN As String = ""
        Dim UN As String = ""
        For Each GrpKdp In Groups
            For Each PrmKdp In GrpKdp.Value.Params
                ' This group is formatted by GetTextCapInd and has no total.
                If GrpKdp.Key = 71 Then   ' Power Factor All
                    Tables("Statistics").Rows(RowIndex)("Min") = MyAnalyzes.MemorySett.Proc100.GetTextCapInd(PrmKdp.Value.Statistics.Minimum, 0, True)
                    Tables("Statistics").Rows(RowIndex)("Max") = MyAnalyzes.MemorySett.Proc100.GetTextCapInd(PrmKdp.Value.Statistics.Maximum, 0, True)
                    Tables("Statistics").Rows(RowIndex)("Avg") = MyAnalyzes.MemorySett.Proc100.GetTextCapInd(PrmKdp.Value.Statistics.Average, 0, True)
                    Tables("Statistics").Rows(RowIndex)("Total") = "-"
                Else
                    ' FixnaPredpona gets the negated group exponent; UN, read right after, carries
                    ' the unit text shown beside the number.
                    FN = Funkcije.FixnaPredpona(PrmKdp.Value.Statistics.Minimum, -GrpKdp.Value.Exponent, PrmKdp.Value.Unit, UN, True)
                    Tables("Statistics").Rows(RowIndex)("Min") = FN & " " & UN

                    FN = Funkcije.FixnaPredpona(PrmKdp.Value.Statistics.Maximum, -GrpKdp.Value.Exponent, PrmKdp.Value.Unit, UN, True)
                    Tables("Statistics").Rows(RowIndex)("Max") = FN & " " & UN

                    FN = Funkcije.FixnaPredpona(PrmKdp.Value.Statistics.Average, -GrpKdp.Value.Exponent, PrmKdp.Value.Unit, UN, True)
                    Tables("Statistics").Rows(RowIndex)("Avg") = FN & " " & UN

                    If GrpKdp.Value.ChartBar Then
                        FN = Funkcije.FixnaPredpona(PrmKdp.Value.Statistics.Total, -GrpKdp.Value.Exponent, PrmKdp.Value.Unit, UN, True)
                        Tables("Statistics").Rows(RowIndex)("Total") = FN & " " & UN
                    Else
                        Tables("Statistics").Rows(RowIndex)("Total") = "-"
                    End If
                End If
                ' An empty window blanks all four statistic cells, overwriting what was written
                ' above for this row.
                If Tables("Line").Rows.Count = 0 Then
                    Tables("Statistics").Rows(RowIndex)("Min") = DBNull.Value
                    Tables("Statistics").Rows(RowIndex)("Max") = DBNull.Value
                    Tables("Statistics").Rows(RowIndex)("Avg") = DBNull.Value
                    Tables("Statistics").Rows(RowIndex)("Total") = DBNull.Value
                End If
                RowIndex += 1
            Next
        Next
        ' Bound only after all rows are filled, so the grid shows the finished table.
        StatisticsGrid.DataSource = Tables("Statistics")
    End Sub

End Class
