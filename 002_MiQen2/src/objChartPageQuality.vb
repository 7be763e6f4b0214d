''' <summary>
''' Displays one power-quality report as a full-page grid of stacked bar charts: a header, a left
''' column of steady-state charts and a right column of event charts. The constructor builds all
''' charts once and picks bar sets from device and memory settings. RefreshCharts then loads one
''' report's rows from the table in TableName into a key/value dictionary and sets each bar's two
''' stacked parts from its value and its limit. It also tracks one running extreme per MinMaxIndex,
''' so charts sharing that index get a common axis scale. Copy and Print render the whole page,
''' child controls included, to a bitmap.
''' </summary>
Public Class objChartPageQuality
    Inherits Panel

    Public NoOfCharts As Byte = 1
    Public MemoryPartKey As String
    Public TableName As String
    Public StartDate As Date = Now
    ''' <summary>
    ''' Field initializers run in declaration order, so EndDate starts equal to StartDate; the
    ''' constructor overwrites both.
    ''' </summary>
    Public EndDate As Date = StartDate
    Public ChartPanel As objPanel
    Private MyHeader As objChartHeader
    ''' <summary>
    ''' Thirteen slots: indexes 0–7 belong to the left panel and 8–12 to the right panel;
    ''' RefreshCharts walks all of them, so every slot must be filled.
    ''' </summary>
    Private QChart(12) As objChartQuality
    Private QLegend As objQualityLegend
    Private TypeOM As String
    Public Sub New(ByVal myMemoryPartKey As String, ByVal MyTableName As String, ByVal Text As String, ByVal MyTypeOM As String, ByVal SerNo As String, ByVal Location As String, ByVal Description As String, ByVal newStartDate As Date, ByVal newEndDate As Date)
        MyBase.New()
        Me.Dock = DockStyle.Fill
        MemoryPartKey = myMemoryPartKey
        TableName = MyTableName
        StartDate = newStartDate
        EndDate = newEndDate
        TypeOM = MyTypeOM

        ChartPanel = New objPanel("Charts", {1}, {2}, {1, 1}, {2, 2})
        ChartPanel.Dock = DockStyle.Fill
        ChartPanel.CellBorderStyle = TableLayoutPanelCellBorderStyle.None

        ' chartCount is the last QChart index placed on the left panel: 6 gives seven rows, and 7
        ' adds the signal-voltage chart, with an eight-row layout to match.
        Dim chartCount As Byte = 6
        Dim GPanel As New objPanel("PanelLeft", {2.1, 2.0, 2.0, 1.0, 2.0, 2.0, 2.3}, {2, 2, 2, 2, 2, 2, 2}, {1}, {2})
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_SigV_Kak") Then
            chartCount = 7
            GPanel = New objPanel("PanelLeft", {2.2, 2.0, 2.0, 1.0, 2.0, 2.0, 2.2, 2.2}, {2, 2, 2, 2, 2, 2, 2, 2}, {1}, {2})
        End If

        Dim ConnInd As Byte = 0
        ' ConnInd comes from register 1 of the Q_Connect setting and stays 0 when that setting is
        ' absent; it selects the phase captions through PqPhase1/2/3.
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then
            ConnInd = MyAnalyzes.MemorySett.Settings.Item("Q_Connect").Reg.Item(1).New_ValueDec
        End If
        Dim RvdPanel As New objPanel("PanelRight", {1, 1, 1, 1, 1}, {2, 2, 2, 2, 2}, {1}, {2})

        ' Bar keys such as f1 or U11 must match the keys RefreshCharts builds from each
        ' parameter's ChartKey plus its phase digit, and the Q_*_Kak names must match setting keys
        ' that hold the limits; otherwise the bar shows zero data against a limit of 100.
        QChart(0) = New objChartQuality(Me, "Frequency", True, ResLang.GetString("Res60_MeasRes_Q_freQ"), True, 0, {"f1", "f2"}, {ResLang.GetString("Res60_MeasRes_Q_f1"), ResLang.GetString("Res60_MeasRes_Q_f2")}, {"Q_Frek_Kak1", "Q_Frek_Kak2"})
        QChart(1) = New objChartQuality(Me, "VoltQ1", True, ResLang.GetString("Res60_MeasRes_Q_Volt1"), False, 1, {"U11", "U12", "U13"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Volt_Kak1", "Q_Volt_Kak1", "Q_Volt_Kak1"})
        QChart(2) = New objChartQuality(Me, "VoltQ2", True, ResLang.GetString("Res60_MeasRes_Q_Volt2"), False, 1, {"U21", "U22", "U23"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Volt_Kak2", "Q_Volt_Kak2", "Q_Volt_Kak2"})
        QChart(3) = New objChartQuality(Me, "Unbalance", True, "", False, 1, {"U_Unb"}, {(ResLang.GetString("Res60_MeasRes_Q_Volt3"))}, {"Q_Volt_Kak3"})
        QChart(4) = New objChartQuality(Me, "Plt", True, ResLang.GetString("Res60_MeasRes_Q_Plt"), False, 1, {"Plt1", "Plt2", "Plt3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Flik_Kak1", "Q_Flik_Kak1", "Q_Flik_Kak1"})
        QChart(5) = New objChartQuality(Me, "THD", True, ResLang.GetString("Res60_MeasRes_Q_THD"), False, 1, {"THD1", "THD2", "THD3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Har_Kak1", "Q_Har_Kak1", "Q_Har_Kak1"})
        QChart(6) = New objChartQuality(Me, "Har", True, ResLang.GetString("Res60_MeasRes_Q_Har"), True, 1, {"Har1", "Har2", "Har3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Har_Kak2", "Q_Har_Kak2", "Q_Har_Kak2"})
        ' Chart 7 is always created but only shown when chartCount is 7; it is still refreshed
        ' either way.
        QChart(7) = New objChartQuality(Me, "SignalVoltage", True, ResLang.GetString("Res60_MeasRes_Q_Usig"), True, 2, {"SigU1", "SigU2", "SigU3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_SigV_Kak", "Q_SigV_Kak", "Q_SigV_Kak"})
        For n As Integer = 0 To chartCount
            GPanel.Controls.Add(QChart(n))
        Next

        ' Report style 2 adds a leading bar with key suffix 0, captioned as multi-phase, before
        ' the three per-phase bars; in RefreshCharts this style greys out the per-phase bars of
        ' the non-percent charts.
        If MySMA.Devices.Item(TypeOM).QualityReportStyle = 2 Then
            QChart(8) = New objChartQuality(Me, "RVC", False, ResLang.GetString("Res60_MeasRes_Q_RVC"), True, 3, {"RVC0", "RVC1", "RVC2", "RVC3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1"})
            QChart(9) = New objChartQuality(Me, "Dips", False, ResLang.GetString("Res60_MeasRes_Q_Dips"), True, 4, {"Dip0", "Dip1", "Dip2", "Dip3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1"})
            QChart(10) = New objChartQuality(Me, "Overvolt", False, ResLang.GetString("Res60_MeasRes_Q_Overvolt"), True, 5, {"Swal0", "Swal1", "Swal2", "Swal3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2"})
            QChart(11) = New objChartQuality(Me, "Short", False, ResLang.GetString("Res60_MeasRes_Q_Short"), True, 6, {"Sho0", "Sho1", "Sho2", "Sho3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2"})
            QChart(12) = New objChartQuality(Me, "Long", False, ResLang.GetString("Res60_MeasRes_Q_Long"), True, 7, {"Lng0", "Lng1", "Lng2", "Lng3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3"})
        Else
            QChart(8) = New objChartQuality(Me, "RVC", False, ResLang.GetString("Res60_MeasRes_Q_RVC"), True, 3, {"RVC1", "RVC2", "RVC3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1"})
            QChart(9) = New objChartQuality(Me, "Dips", False, ResLang.GetString("Res60_MeasRes_Q_Dips"), True, 4, {"Dip1", "Dip2", "Dip3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1"})
            QChart(10) = New objChartQuality(Me, "Overvolt", False, ResLang.GetString("Res60_MeasRes_Q_Overvolt"), True, 5, {"Swal1", "Swal2", "Swal3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2"})
            QChart(11) = New objChartQuality(Me, "Short", False, ResLang.GetString("Res60_MeasRes_Q_Short"), True, 6, {"Sho1", "Sho2", "Sho3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2"})
            QChart(12) = New objChartQuality(Me, "Long", False, ResLang.GetString("Res60_MeasRes_Q_Long"), True, 7, {"Lng1", "Lng2", "Lng3"}, {PqPhase1(ConnInd), PqPhase2(ConnInd), PqPhase3(ConnInd)}, {"Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3"})
        End If


        For n As Integer = 8 To 12
            RvdPanel.Controls.Add(QChart(n))
        Next

        ChartPanel.Controls.Add(GPanel)
        ChartPanel.Controls.Add(RvdPanel)
        Me.Controls.Add(ChartPanel)
        MyHeader = New objChartHeader(Text, TypeOM, SerNo, Location, Description)
        Me.Controls.Add(MyHeader.Panel)
    End Sub

    Public Sub RefreshCharts(ByVal SeelctedKey As String, ByVal Interval As Microsoft.VisualBasic.DateInterval)

        On Error GoTo NapakaGraf
        frmGrafAnalize.Cursor = Cursors.WaitCursor

        ' The report supplies the start and end stamps that select rows; the Interval argument
        ' plays no part in the query.
        Dim MyReport As objQualityReport = frmAnalize.PageQuality.QualityReports.Reports.Item(SeelctedKey)

        Dim newStartDate As String = Funkcije.Date2SQL(MyReport.StartDate)
        Dim newEndDate As String = Funkcije.Date2SQL(MyReport.EndDate)
        Dim RowsMinMax(7) As Single
        Dim RowsMax(7) As Boolean
        ' The week number is whole-number division of the day of year: day 10 gives 10 \ 7 = 1,
        ' plus 1, so week 2.
        Me.MyHeader.TextDate.Text = ResLang.GetString("Res60_MeasRes_Report") & " " & (MyReport.EndDate.DayOfYear \ 7) + 1 & "/" & MyReport.EndDate.Year & "  (" & MyReport.StartDate & "-" & MyReport.EndDate & ")"
        ' Lets the header repaint before the blocking database read.
        Application.DoEvents()

        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then MyAnalyzes.DbConnection.Open()

        ' Rows must match the report's exact end stamp and start; ordering by Parameter makes
        ' every parameter-70 row arrive before any 71 row, which the remapping below depends on.
        Dim myCommand As New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp = " & newEndDate & " AND Start = " & newStartDate & " ORDER BY T_Stamp,Start,Parameter,Phase ASC", MyAnalyzes.DbConnection)
        Dim myReader As OleDb.OleDbDataReader = myCommand.ExecuteReader()
        Dim DictPriklop As New Dictionary(Of String, objDataPoint)
        ' When the data has a parameter 70, its rows are read as 71 and the real 71 rows are
        ' shifted to 72. Without a 70, a 71 stays 71. For example, codes 70 and 71 become 71 and
        ' 72.
        Dim FlukerUnbCh As Boolean = False
        While myReader.Read
            Dim FileParam As Byte = myReader.Item("Parameter")
            If FileParam = 71 And FlukerUnbCh Then FileParam = 72
            If FileParam = 70 Then
                FlukerUnbCh = True
                FileParam = 71
            End If

            Dim DataKey As String = MyAnalyzes.QualityParams.Item(FileParam).ChartKey
            ' Three-phase parameters append the Phase column to the key, so one parameter yields
            ' one key per phase.
            If MyAnalyzes.QualityParams.Item(FileParam).Phase3 Then DataKey = DataKey & myReader.Item("Phase")
            Dim Val As Double
            ' Percent parameters use the Period column alone; the others take the larger of Year
            ' and Period.
            If MyAnalyzes.QualityParams.Item(FileParam).Percent Then
                Val = myReader.Item("Period")
            Else
                Val = myReader.Item("Year")
                If myReader.Item("Period") > myReader.Item("Year") Then Val = myReader.Item("Period")
            End If
            ' Keys are created on first sight; a later row with the same key overwrites the value,
            ' so the last row wins.
            If Not DictPriklop.ContainsKey(DataKey) Then DictPriklop.Add(DataKey, New objDataPoint)
            DictPriklop.Item(DataKey).Value = Val
        End While
        myReader.Close()
        MyAnalyzes.DbConnection.Close()


        ' j walks Series(1) in step with Series(0), so both series must hold the same number of
        ' points in the same order.
        For i As Integer = 0 To UBound(QChart)
            Dim j As Byte = 0
            For Each MyDataPoint As DataVisualization.Charting.DataPoint In QChart(i).Series(0).Points
                Dim DataVal As Double = 0
                ' A bar with no matching row is drawn as value 0.
                If DictPriklop.ContainsKey(MyDataPoint.Item("DataKey")) Then DataVal = DictPriklop.Item(MyDataPoint.Item("DataKey")).Value

                Dim LimitKey As String = MyDataPoint.Item("LimitKey")
                Dim LimValue As Single = 0
                ' Register 1 holds the limit. Register 2 equal to 0 zeroes the data, and equal to
                ' 1 forces the limit to 100; a missing setting gives limit 100 and data 0.
                If MyAnalyzes.MemorySett.Settings.ContainsKey(LimitKey) Then
                    LimValue = MyAnalyzes.MemorySett.Settings.Item(LimitKey).Reg.Item(1).New_ValueDec
                    If MyAnalyzes.MemorySett.Settings.Item(LimitKey).Reg.Item(2).New_ValueDec = 0 Then DataVal = 0
                    If MyAnalyzes.MemorySett.Settings.Item(LimitKey).Reg.Item(2).New_ValueDec = 1 Then LimValue = 100
                Else
                    LimValue = 100
                    DataVal = 0
                End If

                ' Percent charts pass when data is at or above the limit; a limit setting of 9500
                ' becomes 95. A passing bar is green up to the limit with a light-green excess on
                ' top; a failing bar is red up to the data with a pale gap up to the limit.
                If QChart(i).Percent Then
                    LimValue = LimValue / 100
                    If DataVal >= LimValue Then
                        MyDataPoint.Color = Color.LimeGreen
                        MyDataPoint.YValues = {LimValue}
                        QChart(i).Series(1).Points(j).Color = Color.LightGreen
                        QChart(i).Series(1).Points(j).YValues = {DataVal - LimValue}
                    Else
                        MyDataPoint.Color = Color.Red
                        MyDataPoint.YValues = {DataVal}
                        QChart(i).Series(1).Points(j).Color = Color.WhiteSmoke
                        QChart(i).Series(1).Points(j).YValues = {LimValue - DataVal}
                    End If
                    ' Percent charts track the lowest value per MinMaxIndex, seeded with the first
                    ' limit while the slot is still 0. Zero data is skipped so missing values do
                    ' not drag the axis down, and RowsMax records whether the minimum came from a
                    ' limit.
                    If RowsMinMax(QChart(i).MinMaxIndex) = 0 Then
                        RowsMinMax(QChart(i).MinMaxIndex) = LimValue
                        RowsMax(QChart(i).MinMaxIndex) = True
                    End If
                    If DataVal > 0 Then
                        If LimValue < RowsMinMax(QChart(i).MinMaxIndex) Then
                            RowsMinMax(QChart(i).MinMaxIndex) = LimValue
                            RowsMax(QChart(i).MinMaxIndex) = True
                        End If
                        If DataVal < RowsMinMax(QChart(i).MinMaxIndex) Then
                            RowsMinMax(QChart(i).MinMaxIndex) = DataVal
                            RowsMax(QChart(i).MinMaxIndex) = False
                        End If
                    End If
                Else
                    ' Non-percent charts pass when data is at or below the limit: green data plus
                    ' pale headroom, or red up to the limit plus a salmon excess.
                    Dim PartColor1 As Color
                    Dim PartColor2 As Color
                    If DataVal <= LimValue Then
                        PartColor1 = Color.LimeGreen
                        MyDataPoint.YValues = {DataVal}
                        PartColor2 = Color.WhiteSmoke
                        QChart(i).Series(1).Points(j).YValues = {LimValue - DataVal}
                    Else
                        PartColor1 = Color.Red
                        MyDataPoint.YValues = {LimValue}
                        PartColor2 = Color.Salmon
                        QChart(i).Series(1).Points(j).YValues = {DataVal - LimValue}
                    End If
                    ' The last character of the data key is read as the phase digit, so Dip0 gives
                    ' 0 and U13 gives 3.
                    Dim PhaseIndex As Byte = Microsoft.VisualBasic.Right(MyDataPoint.Item("DataKey"), 1)
                    ' In style 2 only the combined bar, digit 0, keeps pass/fail colours;
                    ' per-phase bars turn grey, and their pale headroom is left as is.
                    If MySMA.Devices.Item(TypeOM).QualityReportStyle = 2 And PhaseIndex > 0 Then
                        PartColor1 = Color.LightGray
                        If PartColor2 = Color.Salmon Then PartColor2 = Color.LightGray
                    End If
                    MyDataPoint.Color = PartColor1
                    QChart(i).Series(1).Points(j).Color = PartColor2

                    ' Non-percent charts track the highest limit or data value per MinMaxIndex;
                    ' RowsMax becomes False once data exceeds every limit seen.
                    If RowsMinMax(QChart(i).MinMaxIndex) = 0 Then
                        RowsMinMax(QChart(i).MinMaxIndex) = LimValue
                        RowsMax(QChart(i).MinMaxIndex) = True
                    End If
                    If LimValue > RowsMinMax(QChart(i).MinMaxIndex) Then
                        RowsMinMax(QChart(i).MinMaxIndex) = LimValue
                        RowsMax(QChart(i).MinMaxIndex) = True
                    End If
                    If DataVal > RowsMinMax(QChart(i).MinMaxIndex) Then
                        RowsMinMax(QChart(i).MinMaxIndex) = DataVal
                        RowsMax(QChart(i).MinMaxIndex) = False
                    End If
                End If
                j = j + 1
            Next
        Next

        For i As Integer = 0 To UBound(QChart)
            ' Percent axes end at 100 and start one step below the tracked minimum, rounded down,
            ' with a step of 5 for frequency and signal voltage and 10 otherwise, never below 0. A
            ' minimum of 95 gives 90 with step 5 and 80 with step 10.
            If QChart(i).Percent Then
                QChart(i).ChartAreas(0).AxisY.Maximum = 100
                Dim MinRow As Short = 0
                If QChart(i).Name = "Frequency" Or QChart(i).Name = "SignalVoltage" Then
                    ' The operands of \ are rounded to whole numbers before the division.
                    MinRow = (RowsMinMax(QChart(i).MinMaxIndex) \ 5) * 5 - 5
                Else
                    MinRow = (RowsMinMax(QChart(i).MinMaxIndex) \ 10) * 10 - 10
                End If
                If MinRow < 0 Then MinRow = 0
                QChart(i).ChartAreas(0).AxisY.Minimum = MinRow
            Else
                QChart(i).ChartAreas(0).AxisY.Minimum = 0
                ' When a limit is the largest value the axis ends exactly at it; otherwise it ends
                ' at the data rounded down to 10, plus 20, so 37 gives 50.
                If RowsMax(QChart(i).MinMaxIndex) Then
                    QChart(i).ChartAreas(0).AxisY.Maximum = RowsMinMax(QChart(i).MinMaxIndex)
                Else
                    QChart(i).ChartAreas(0).AxisY.Maximum = (RowsMinMax(QChart(i).MinMaxIndex) \ 10) * 10 + 20
                End If
            End If
        Next


        frmGrafAnalize.Cursor = Cursors.Default
        Exit Sub

' Any runtime error in the method jumps here: the reader and connection are closed if open, the
' cursor is restored and a message is shown.
NapakaGraf:
        If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
        If MyAnalyzes.DbConnection.State <> ConnectionState.Closed Then MyAnalyzes.DbConnection.Close()
        frmGrafAnalize.Cursor = Cursors.Default
        MsgNapakaGraf()
    End Sub

    Public Sub Copy()
        frmGrafAnalize.Cursor = Cursors.WaitCursor
        ' The bitmap matches the panel's current client size, so the image follows the on-screen
        ' layout.
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        DrawToBitmapWithChildren(Me, bmp, New Rectangle(0, 0, Me.Width, Me.Height))
        ' Clears the clipboard before placing the page image on it in bitmap format.
        Clipboard.Clear()
        Clipboard.SetData(DataFormats.Bitmap, bmp)
        frmGrafAnalize.Cursor = Cursors.Default
    End Sub

    Public Sub Print()
        frmGrafAnalize.Cursor = Cursors.WaitCursor
        Dim bmp As New Bitmap(Me.Width, Me.Height)
        DrawToBitmapWithChildren(Me, bmp, New Rectangle(0, 0, Me.Width, Me.Height))
        ' Sends the same page bitmap to the print helper under the name PrintChart.
        Obrazec.PrintDocument("PrintChart", "", bmp)
        frmGrafAnalize.Cursor = Cursors.Default
    End Sub

End Class
