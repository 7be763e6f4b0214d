' Loads quality-report rows from a database table into nested dictionaries: reports keyed by end
' timestamp plus duration, each holding parameters keyed by parameter number, each of which holds
' phases keyed by phase number. objQualityReport builds display values from its fields and shared
' settings: a period-based report number, a status text, an overall compliance result and a
' monitoring-time remark. Reading ComplianceText also sets RowColor and StylePdf, so it must be
' read before those fields are used. GetReportStatisticsPdf queries the table of the part with
' type 3, fills each parameter's counters and stores the dip, swell and harmonic results in Pdf.
Imports System.Drawing

Public Class objQualityReports
    Public Reports As Dictionary(Of String, objQualityReport)

    Public Sub New(TableName As String, QualityReportStyle As Byte)
        Reports = New Dictionary(Of String, objQualityReport)
        Reports.Clear()
        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then
            MyAnalyzes.DbConnection.Open()
        End If

        ' The ordering by T_Stamp, Start, Parameter and Phase makes rows of one report arrive
        ' together, and it also fixes the order in which parameters and phases are first added.
        Dim Command As New OleDb.OleDbCommand("SELECT * FROM " & TableName & " ORDER BY T_Stamp,Start,Parameter,Phase ASC", MyAnalyzes.DbConnection)
        Dim Reader As OleDb.OleDbDataReader

        Dim Key As String
        Dim objQualityReport As objQualityReport = Nothing
        Dim ParamKey As Byte
        Dim QParam As objQParam = Nothing

        Reader = Command.ExecuteReader
        Do While Reader.Read
            ' The key is the string concatenation of end timestamp and duration, so two reports
            ' with the same end but different durations stay separate.
            Key = Reader("T_Stamp") & Reader("Duration")
            If Not Reports.ContainsKey(Key) Then
                objQualityReport = New objQualityReport(Reader("Start"), Reader("T_Stamp"), Reader("Duration"), Reader("Status"), QualityReportStyle)
                Reports.Add(Key, objQualityReport)
            Else
                ' When a repeated key appears, the later row overwrites the report's dates,
                ' duration and status, so the last row read wins.
                objQualityReport = Reports.Item(Key)
                objQualityReport.StartDate = Reader("Start")
                objQualityReport.EndDate = Reader("T_Stamp")
                objQualityReport.Duration = Reader("Duration")
                objQualityReport.StatusNumber = Reader("Status")
            End If
            ParamKey = Reader("Parameter")
            If Not objQualityReport.Params.ContainsKey(ParamKey) Then
                QParam = New objQParam(ParamKey, QualityReportStyle)
                objQualityReport.Params.Add(ParamKey, QParam)
            Else
                QParam = objQualityReport.Params.Item(ParamKey)
            End If
            If Not QParam.Phases.ContainsKey(Reader("Phase")) Then
                QParam.Phases.Add(Reader("Phase"), New objQParamPhase(ParamKey, Reader("Phase"), Reader("Period"), Reader("Year")))
            Else
                ' A repeated phase under the same parameter overwrites the stored period and year
                ' values instead of adding a second entry.
                QParam.Phases.Item(Reader("Phase")).ValuePeriod = Reader("Period")
                QParam.Phases.Item(Reader("Phase")).ValueYear = Reader("Year")
            End If
        Loop
        Reader.Close()
        MyAnalyzes.DbConnection.Close()
    End Sub

    ''' <summary>
    ''' Walks Reports in enumeration order and counts up to Index, so Index 2 returns the third key;
    ''' a negative or too large Index returns an empty string.
    ''' </summary>
    Public Function GetKey(Index As Short) As String
        Dim intCounter As Short = 0
        For Each Member As KeyValuePair(Of String, objQualityReport) In Reports
            If Index = intCounter Then
                Return Member.Key
            End If
            intCounter = intCounter + 1
        Next
        Return ""
    End Function

End Class
Public Class objQualityReport
    Public Params As Dictionary(Of Byte, objQParam)
    Public StartDate As DateTime
    Public EndDate As DateTime
    Public Duration As Integer
    Public RowColor As Color
    Public QualityReportStyle As Byte
    Public StatusNumber As Byte
    Public DevEvaluation As Byte
    Public DevEvaluationText As String
    Public StylePdf As String
    Public Pdf As New objPdfReportValues

    Private QualityPeriod As Byte
    Friend TableName As String

    Public Sub New(newStartDate As DateTime, newEndDate As DateTime, newDuration As Integer, newStatus As Byte, newQualityReportStyle As Byte)
        Params = New Dictionary(Of Byte, objQParam)

        QualityReportStyle = newQualityReportStyle
        StartDate = newStartDate
        EndDate = newEndDate
        Duration = newDuration
        StatusNumber = newStatus
        ' This period, in weeks, divides the year in ReportNumber and scales the expected duration
        ' in Remark.
        QualityPeriod = MyAnalyzes.MemorySett.Settings.Item("Q_Period").Reg.Item(1).New_ValueDec

        DevEvaluationText = ResLang.GetString("Res86_Deviations_0")
        DevEvaluation = 0
        ' Without the Q_FlagEvents setting, the evaluation stays 0 and the text uses the _0
        ' resource.
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_FlagEvents") Then
            DevEvaluation = MyAnalyzes.MemorySett.Settings.Item("Q_FlagEvents").Reg.Item(1).New_ValueDec
            DevEvaluationText = ResLang.GetString("Res86_Deviations_" & DevEvaluation)
        End If

        ' The shared quality parameter list is loaded once, on the first report created while it
        ' is empty.
        If MyAnalyzes.QualityParams.Count = 0 Then
            MyAnalyzes.LoadQualityDatabase(MyAnalyzes.MemorySett.Settings.Item("Q_Standard").Reg.Item(1).New_ValueDec, 255)
        End If
        ' If several parts have type 3, the last one enumerated sets TableName; if none does,
        ' TableName stays unset.
        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MyAnalyzes.Parts
            If Part.Value.PartType = 3 Then
                TableName = Part.Value.TableName
            End If
        Next
    End Sub

    Public ReadOnly Property ReportNumber As String
        Get
            Dim testdate As Date = DateSerial(EndDate.Year, 1, 1)
            ' Whole days since January 1 are divided by the period length in days; with
            ' QualityPeriod 1 and an end date 20 days after January 1, 20 \ 7 = 2 plus 1 gives
            ' "03/" followed by the year.
            Return Format(DateDiff("d", testdate, EndDate) \ (7 * QualityPeriod) + 1, "00") & "/" & EndDate.Year
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            Select Case StatusNumber
                Case 0, 1, 2
                    Return ResLang.GetString("Res90_173_Qstat_" & StatusNumber)
                Case Else
                    Return ResLang.GetString("Res25_Unknown")
            End Select
        End Get
    End Property

    Public ReadOnly Property ComplianceText As String
        Get
            Dim Worst_Comp As Byte = 0
            Dim Value As Byte

            ' An empty Params leaves the worst value at 0, which counts as OK.
            For Each KeyValue As KeyValuePair(Of Byte, objQParam) In Params
                Value = KeyValue.Value.GetCompliance
                If Value > Worst_Comp Then
                    Worst_Comp = Value
                End If
            Next

            ' As a side effect, this sets the colour and PDF style that callers read afterwards.
            If Worst_Comp < 2 Then  'Ok
                RowColor = Color.FromKnownColor(KnownColor.WindowText)
                StylePdf = ""
                Return ResLang.GetString("Res90_220_Result_OK")
            Else    'failed
                RowColor = Color.Red
                StylePdf = "R"
                Return ResLang.GetString("Res90_220_Result_Failed")
            End If
        End Get
    End Property

    Public ReadOnly Property Remark As String
        Get
            ' With QualityPeriod 1, the expected duration is 1008; a Duration of 1000 instead
            ' produces the monitoring-time text built from MinutesToTime(10000).
            If Duration <> QualityPeriod * 1008 Then
                Return ResLang.GetString("Res85_MonitoringTime") & " " & Funkcije.MinutesToTime(Duration * 10)
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds Params in the order of MyAnalyzes.QualityParams by matching SortIndex, keeping only
    ''' the first match for each index; any parameter whose SortIndex matches no quality parameter
    ''' is dropped.
    ''' </summary>
    Public Sub Sort()
        Dim TempParams As New Dictionary(Of Byte, objQParam)
        Dim KeyValue As KeyValuePair(Of Byte, objQParam)
        For Each qItem As KeyValuePair(Of String, objQualityParam) In MyAnalyzes.QualityParams
            Dim intCounter As Byte = 0
            Dim sortIndex As Byte = qItem.Value.SortIndex
            For Each KeyValue In Params
                If KeyValue.Value.SortIndex = sortIndex Then
                    TempParams.Add(KeyValue.Key, KeyValue.Value)
                    Exit For
                End If
            Next
        Next

        Params.Clear()
        For Each KeyValue In TempParams
            Params.Add(KeyValue.Key, KeyValue.Value)
        Next
        TempParams.Clear()
    End Sub

    Public Sub GetReportStatisticsPdf()
        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then
            MyAnalyzes.DbConnection.Open()
        End If

        ' Adding one day to EndDate widens the range so that events logged during the end date
        ' itself are included.
        Dim strSQL As String = "SELECT * FROM " & TableName _
                               & " WHERE T_Stamp BETWEEN " & Date2SQL(StartDate) & " AND " _
                               & Date2SQL(EndDate.AddDays(1))

        If DevEvaluation = 1 Then        'In pdf, we want to display and count values which do not generate deviation
            strSQL = strSQL & " AND Flag = " & False
        End If

        Dim DipSwell As New objCounterDipSwell
        Dim Harmonics As New objCounterHarmonics

        Dim HasPercentage As Boolean = False
        Dim sqlEvent As OleDb.OleDbCommand
        Dim ReaderEvent As OleDb.OleDbDataReader
        Dim objEvent As objEventTimeStamp
        Dim Value As Single

        sqlEvent = New OleDb.OleDbCommand(strSQL, MyAnalyzes.DbConnection)
        ReaderEvent = sqlEvent.ExecuteReader
        Do While ReaderEvent.Read
            Dim Code As Byte = ReaderEvent("Code")
            Dim Phase As Byte = ReaderEvent("Phase")
            Dim HarmParam As Byte
            ' Codes 2 to 25 are individual harmonics: the original code is kept in HarmParam and
            ' the row is then handled as code 65.
            If Code >= 2 And Code <= 25 Then
                HarmParam = Code
                Code = 65
            End If
            HasPercentage = False
            If QualityReportStyle = 2 And Not MyAnalyzes.QualityParams.Item(Code).Percent Then
                HasPercentage = True
            End If
            objEvent = New objEventTimeStamp(ReaderEvent("T_Stamp"), ReaderEvent("StartMili"), ReaderEvent("End"),
                                                 ReaderEvent("EndMili"), HasPercentage)
            Select Case Code
                Case 80     'Dip
                    ' Style 1 counts dips from every phase, while other styles count only rows
                    ' with phase 0.
                    If QualityReportStyle = 1 Then
                        DipSwell.AddDip(ReaderEvent("Value1"), objEvent.Miliseconds)
                    Else
                        If Phase = 0 Then
                            DipSwell.AddDip(ReaderEvent("Value1"), objEvent.Miliseconds)
                        End If
                    End If

                Case 95     'Swell
                    If QualityReportStyle = 1 Then
                        DipSwell.AddSwell(ReaderEvent("Value1"), objEvent.Miliseconds)
                    Else
                        If Phase = 0 Then
                            DipSwell.AddSwell(ReaderEvent("Value1"), objEvent.Miliseconds)
                        End If
                    End If

                Case 65     'Harmonic
                    Harmonics.AddValue(HarmParam, Phase, objEvent.Miliseconds / 1000)
            End Select

            Dim EventDuration As Integer
            ' Event durations are capped at one week in milliseconds (604,800,000), which still
            ' fits in an Integer.
            If objEvent.Miliseconds < 7 * 24 * 60 * 60 * 1000 Then
                EventDuration = objEvent.Miliseconds
            Else
                EventDuration = 7 * 24 * 60 * 60 * 1000
            End If
            Value = ReaderEvent("Value1")
            ' Parameters with an absolute-value text take their value from Value2 instead of
            ' Value1.
            If MyAnalyzes.QualityParams.Item(Code).ShowAbsText <> "" Then
                Value = ReaderEvent("Value2")
            End If
            ' Params must already hold an entry for every code that the query returns, including
            ' 65 for harmonics, or the lookup throws.
            Me.Params.Item(Code).CounterMinMaxDur.AddValue(Phase, Value, EventDuration)
        Loop
        ReaderEvent.Close()
        Pdf.Dips = DipSwell.GetCounter(1)
        Pdf.Swells = DipSwell.GetCounter(2)
        Pdf.Harmonics = Harmonics.GetPercents
        Pdf.HarmonicsHaveData = Harmonics.HaveData
    End Sub

End Class

''' <summary>
''' Holds the results that GetReportStatisticsPdf produces for the PDF: dip and swell counters,
''' harmonic percentages and whether any harmonic data was found.
''' </summary>
Public Class objPdfReportValues
    Public Dips As Object
    Public Swells As Object
    Public Harmonics As Object
    Public HarmonicsHaveData As Boolean

End Class
