''' <summary>
''' Builds the per-parameter rows of a quality report. objQParam copies a parameter's display data
''' from MyAnalyzes.QualityParams and the memory settings, works out its limit text, and holds one
''' objQParamPhase per phase in Phases. Each objQParamPhase grades its period or year value against
''' the parameter's limit setting as it is constructed, setting a compliance grade, a Details flag
''' and a P300 share. Reading GetCompliance on objQParam folds the filled Phases dictionary
''' together: the highest grade wins, and the largest P300 is kept, capped at 300. It also sets the
''' text, colour and PDF style letter, and passes per-phase details to CounterMinMaxDur. Phase key 0
''' marks a multi-phase entry, and its presence zeroes the grades of the other phases.
''' </summary>
Public Class objQParam
    Public Phases As New Dictionary(Of Byte, objQParamPhase)
    Public Text As String
    Public Group As String
    Public ComplianceText As String
    Public Limit As String
    Public RequiredQuality As String
    Public StylePdf As String
    Public ShowPercent As String
    Public UnitKey As String
    Public SortIndex As Byte
    Public CellColor As System.Drawing.Color
    Public Details As Byte
    Public IsDefaultSetting As Byte
    ''' <summary>
    ''' Running maximum over the phases. GetCompliance never resets it, so repeated reads keep the
    ''' largest value seen.
    ''' </summary>
    Public P300 As Single = 0

    Public CounterMinMaxDur As objCounterMinMaxDur
    Public Bipolar As Boolean

    Private ParamCode As Byte
    Private QualityReportStyle As Byte

    Private NominalVoltage As Single
    Private NominalFrequency As Single

    Public Sub New(ByVal myParamCode As Byte, ByVal myQualityReportStyle As Byte)
        ParamCode = myParamCode
        QualityReportStyle = myQualityReportStyle
        Text = MyAnalyzes.QualityParams(ParamCode).Text
        Group = MyAnalyzes.QualityParams(ParamCode).Group
        Bipolar = MyAnalyzes.QualityParams(ParamCode).Bipolar
        ShowPercent = MyAnalyzes.QualityParams(ParamCode).ShowPercent
        UnitKey = MyAnalyzes.QualityParams(ParamCode).UnitKey
        SortIndex = MyAnalyzes.QualityParams(ParamCode).SortIndex
        ' The required quality is the text of the parameter's own setting entry, looked up by
        ' SettKey.
        RequiredQuality = MyAnalyzes.MemorySett.Settings(MyAnalyzes.QualityParams(ParamCode).SettKey).Text
        Limit = GetParamLimit()
        ' The nominal values must be set before the CounterMinMaxDur line below, which reads them
        ' through GetNominalValue.
        NominalVoltage = 230
        NominalFrequency = 50
        ' The setting text is converted to Single implicitly. An empty text keeps the 230 default.
        If MyAnalyzes.MemorySett.Settings("Q_Voltage").Text <> "" Then NominalVoltage = MyAnalyzes.MemorySett.Settings("Q_Voltage").Text
        ' A non-zero first register of Q_Frequency selects 60 Hz. Otherwise the value stays at 50.
        If MyAnalyzes.MemorySett.Settings("Q_Frequency").Reg.ContainsKey(1) AndAlso MyAnalyzes.MemorySett.Settings("Q_Frequency").Reg.Item(1).New_ValueDec > 0 Then NominalFrequency = 60
        Dim Percent100 As Boolean = False
        ' Only in report style 2, and only for parameters not marked Percent.
        If QualityReportStyle = 2 And MyAnalyzes.QualityParams(ParamCode).Percent = False Then Percent100 = True
        CounterMinMaxDur = New objCounterMinMaxDur(Percent100, UnitKey, GetNominalValue, Bipolar)
    End Sub
    Public ReadOnly Property GetCompliance As Byte
        Get
            Dim Compliance As Byte = 0
            Dim MultiPhase = False
            ' Indexed by phase key, so keys must stay within 0 to 4.
            Dim PhasesHaveDetails(4) As Boolean
            If Phases.ContainsKey(0) Then MultiPhase = True

            ' Style 1 starts with no details; any other style starts at 255. A phase with details
            ' raises it to 255 either way, so only style 1 can end at 0.
            If QualityReportStyle = 1 Then
                Details = 0
            Else
                Details = 255
            End If
            For Each Phase In Phases
                Dim PhaseCompliance As Byte = Phase.Value.GetCompliance(MultiPhase)
                ' Grades only rise. For example, phases graded 1, 2 and 1 give 2, the failed
                ' grade.
                If PhaseCompliance > Compliance Then Compliance = PhaseCompliance
                If Phase.Value.Details Then Details = 255
                ' compare P300
                Dim PhaseP300 As Single = Phase.Value.P300
                If PhaseP300 > P300 Then P300 = PhaseP300
                ' For example, phase P300 values of 40, 310 and 0 leave 300.
                If P300 > 300 Then P300 = 300
                PhasesHaveDetails(Phase.Key) = Phase.Value.Details
            Next
            CounterMinMaxDur.PhasesHaveDetails = PhasesHaveDetails
            ' Grade 0 shows "-" in grey with style G. Grade 1 shows the OK text with no style.
            ' Grade 2 shows the failed text in red with style R.
            Select Case Compliance
                Case 0
                    ComplianceText = "-"
                    CellColor = Color.FromKnownColor(KnownColor.GrayText)
                    StylePdf = "G"
                Case 1
                    ComplianceText = ResLang.GetString("Res90_220_Result_OK")
                    CellColor = Color.FromKnownColor(KnownColor.WindowText)
                    StylePdf = ""
                Case 2
                    ComplianceText = ResLang.GetString("Res90_220_Result_Failed")
                    CellColor = Color.Red
                    StylePdf = "R"
            End Select
            Return Compliance
        End Get

    End Property

    ''' <summary>
    ''' Returns the limit text shown for the parameter. As a side effect it sets IsDefaultSetting: 0
    ''' when the settings match the standard's defaults, 1 when a limit differs, and 2 in the cases
    ''' set below. Later checks overwrite earlier ones.
    ''' </summary>
    Private Function GetParamLimit() As String
        Dim myLimit As String = ""
        Dim LimitHar As Single
        Dim LimitHarDef As Single = 100
        LimitHar = 0
        IsDefaultSetting = 0

        ' The standard chosen in Q_Standard selects which default set the limits are compared
        ' with.
        Dim myStandard As Byte = MyAnalyzes.MemorySett.Settings("Q_Standard").Reg(1).New_ValueDec

        Select Case MyAnalyzes.QualityParams(ParamCode).LimitKey
            ' Scans the harmonic keys Q_Har_Odk2 up to ToKey, skipping absent ones, and keeps the
            ' smallest and largest limit. For example, limits of 2, 5 and 6 give "2% ... 6%". If
            ' no key exists, the text reads "100% ... 0%".
            Case "Q_Har_Odk*" ' Harmoniki
                Dim HarSettKey As String
                For i As Byte = 2 To MyAnalyzes.QualityParams(ParamCode).ToKey
                    HarSettKey = "Q_Har_Odk" & i
                    If MyAnalyzes.MemorySett.Settings.ContainsKey(HarSettKey) Then
                        If MyAnalyzes.MemorySett.Settings(HarSettKey).Text > LimitHar Then LimitHar = MyAnalyzes.MemorySett.Settings(HarSettKey).Text
                        If MyAnalyzes.MemorySett.Settings(HarSettKey).Text < LimitHarDef Then LimitHarDef = MyAnalyzes.MemorySett.Settings(HarSettKey).Text
                        If MySMA.QualityDefaults(myStandard).DefaultSettings(HarSettKey).IsDefaultSetting = False Then IsDefaultSetting = 1

                    End If
                Next
                myLimit = LimitHarDef & ResLang.GetString("Res01_00_Percent") & " ... " & LimitHar & ResLang.GetString("Res01_00_Percent")
            Case "Q_Dip_Odk2"
                ' Both dip cases build the text from the same two settings. The first says "<" and
                ' the second ">" before the time.
                myLimit = MyAnalyzes.MemorySett.Settings("Q_Dip_Odk2").Text & ResLang.GetString("Res01_00_Percent") & ", <" & MyAnalyzes.MemorySett.Settings("Q_Dip_Time2").Text & ResLang.GetString("Res12_Time_03")
                If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(MyAnalyzes.QualityParams(ParamCode).LimitKey).IsDefaultSetting = False Then IsDefaultSetting = 1
            Case "Q_Dip_Time2"
                myLimit = MyAnalyzes.MemorySett.Settings("Q_Dip_Odk2").Text & ResLang.GetString("Res01_00_Percent") & ", >" & MyAnalyzes.MemorySett.Settings("Q_Dip_Time2").Text & ResLang.GetString("Res12_Time_03")
                If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(MyAnalyzes.QualityParams(ParamCode).LimitKey).IsDefaultSetting = False Then IsDefaultSetting = 1
            Case "Q_Tran_Odk1"
                ' The transient limit is shown as ± the setting and never changes
                ' IsDefaultSetting.
                myLimit = "±" & MyAnalyzes.MemorySett.Settings("Q_Tran_Odk1").Text & ResLang.GetString("Res01_00_Percent")
            Case "Q_Flik_Odk0", "Q_Flik_Odk1"
                myLimit = MyAnalyzes.MemorySett.Settings(MyAnalyzes.QualityParams(ParamCode).LimitKey).Text
                If MySMA.QualityDefaults(myStandard).DefaultSettings.ContainsKey(MyAnalyzes.QualityParams(ParamCode).SettKey) Then If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(MyAnalyzes.QualityParams(ParamCode).LimitKey).IsDefaultSetting = False Then IsDefaultSetting = 1
            Case Else
                myLimit = MyAnalyzes.MemorySett.Settings(MyAnalyzes.QualityParams(ParamCode).LimitKey).Text
                ' Appends the percent text unless the setting text already ends with it.
                If Right(myLimit, 1) <> ResLang.GetString("Res01_00_Percent") Then myLimit = myLimit & ResLang.GetString("Res01_00_Percent")
                ' Problem, če je na nekem objektu drugačna meja kot je bila default, ostane rumena vrstica
                If MySMA.QualityDefaults(myStandard).DefaultSettings.ContainsKey(MyAnalyzes.QualityParams(ParamCode).SettKey) AndAlso MySMA.QualityDefaults(myStandard).DefaultSettings.Item(MyAnalyzes.QualityParams(ParamCode).LimitKey).IsDefaultSetting = False Then IsDefaultSetting = 1
        End Select

        'if user guide changes release version
        If MySMA.QualityDefaults(myStandard).DefaultSettings.ContainsKey(MyAnalyzes.QualityParams(ParamCode).SettKey) Then If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(MyAnalyzes.QualityParams(ParamCode).SettKey).IsDefaultSetting = False Then IsDefaultSetting = 2

        ' 2018-05-20
        Dim SettKey As String

        ' Each reference key counts only if it is non-empty and present in both the memory
        ' settings and the defaults. A changed key whose DecodeText is "Q_Quality" gives 2; any
        ' other changed key gives 1. The second reference key is checked last, so its result wins.
        SettKey = MyAnalyzes.QualityParams(ParamCode).ReferenceKey1
        If SettKey <> "" And MyAnalyzes.MemorySett.Settings.ContainsKey(SettKey) And MySMA.QualityDefaults(myStandard).DefaultSettings.ContainsKey(SettKey) Then
            If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(SettKey).IsDefaultSetting = False Then
                If MyAnalyzes.MemorySett.Settings(SettKey).DecodeText = "Q_Quality" Then
                    IsDefaultSetting = 2
                Else
                    IsDefaultSetting = 1
                End If
            End If
        End If

        SettKey = MyAnalyzes.QualityParams(ParamCode).ReferenceKey2
        If SettKey <> "" And MyAnalyzes.MemorySett.Settings.ContainsKey(SettKey) And MySMA.QualityDefaults(myStandard).DefaultSettings.ContainsKey(SettKey) Then
            If MySMA.QualityDefaults(myStandard).DefaultSettings.Item(SettKey).IsDefaultSetting = False Then
                If MyAnalyzes.MemorySett.Settings(SettKey).DecodeText = "Q_Quality" Then
                    IsDefaultSetting = 2
                Else
                    IsDefaultSetting = 1
                End If
            End If
        End If

        Return myLimit
    End Function
    ''' <summary>
    ''' Volts return the nominal voltage, except for parameter code 85, which returns 0. Hz returns
    ''' the nominal frequency. Every other unit returns 0.
    ''' </summary>
    Private Function GetNominalValue() As Single
        Select Case UnitKey
            Case "V"
                If ParamCode = 85 Then Return 0
                Return NominalVoltage
            Case "Hz"
                Return NominalFrequency
            Case Else
                Return 0
        End Select
    End Function
End Class
Public Class objQParamPhase
    Public Text As String
    Public StylePdf As String
    Public ComplianceText As String
    Public Details As Boolean = False
    Public CellColor As System.Drawing.Color
    Public ValuePeriod As Single
    Public ValueYear As Single
    Public P300 As Single
    Private Phase As Byte
    ''' <summary>
    ''' Starts at 1. The constructor raises it to 2 on failure or drops it to 0 when the limit type
    ''' is not graded.
    ''' </summary>
    Private Compliance As Byte = 1

    Public Sub New(ByVal ParamCode As Byte, ByVal newPhase As Byte, ByVal newValuePeriod As Single, ByVal newValueYear As Single)
        Dim iRed1, iRed2 As Single
        Dim myRed2Type As Byte
        Dim val1 As Single
        Dim ValueWL As Single = newValuePeriod
        Phase = newPhase
        ValuePeriod = newValuePeriod
        ValueYear = newValueYear
        ' Register 1 holds the limit value. Register 2 holds the limit type described on the next
        ' line.
        val1 = MyAnalyzes.MemorySett.Settings.Item(MyAnalyzes.QualityParams(ParamCode).SettKey).Reg(1).New_ValueDec
        myRed2Type = MyAnalyzes.MemorySett.Settings.Item(MyAnalyzes.QualityParams(ParamCode).SettKey).Reg(2).New_ValueDec ' 0 = "" , 1 = W3s, 2 = W, 3 = Y

        If MyAnalyzes.QualityParams(ParamCode).Percent Then
            ' Ali max > Natanci std ali min < 100 % - na spodnja std

            iRed1 = val1 / 100
            Dim iRed2Low As Single = 100 - iRed1
            Dim iRed2LowP100 As Single = 0
            ' A 100 % requirement leaves no margin. P100 is then used as the divisor, and a
            ' positive P300 is shifted up by 100.
            If iRed2Low = 0 Then
                iRed2Low = MyAnalyzes.QualityParams(ParamCode).P100
                iRed2LowP100 = 100
            End If

            ' With type 3 the text shows period and year, and the year value is the one graded.
            If myRed2Type = 3 Then
                Text = Format(ValuePeriod, "##0.00") & "%/" & Format(ValueYear, "##0.00") & "%"
                ValueWL = ValueYear
            Else
                Text = Format(ValuePeriod, "##0.00") & " %"
            End If

            If ValueWL < iRed1 Then Compliance = 2
            ' Anything short of exactly 100 % counts as having details.
            If ValueWL <> 100 Then Details = True

            ' delež pri 300s
            P300 = (100 - ValueWL) * 100 / iRed2Low
            If P300 > 0 Then P300 = P300 + iRed2LowP100
        Else
            ' Ali min < Planer
            iRed2 = val1
            Dim iRed2P100 As Single = 0
            ' A zero limit falls back to P100 as the divisor, with the same +100 shift on positive
            ' results.
            If iRed2 = 0 Then
                iRed2 = MyAnalyzes.QualityParams(ParamCode).P100
                iRed2P100 = 100
            End If

            If ValueWL > 0 Then Details = True

            If myRed2Type = 3 Then
                Text = Fmt(ValuePeriod, 0) & " / " & Fmt(ValueYear, 0)
                ValueWL = ValueYear
            Else
                Text = Fmt(ValuePeriod, 0)
            End If

            ' Omenjena mejna vrednost je max vrednost ki ne sme biti presežena
            If ValueWL > val1 Then Compliance = 2

            ' delež pri 300s
            P300 = ValueWL * 100 / iRed2
            If P300 > 0 Then P300 = P300 + iRed2P100
        End If

        ' Only limit types 2 and 3 are graded. Types 0 and 1 get grade 0 and no P300, and type 0
        ' also shows "-" as its text.
        If myRed2Type < 2 Then
            Compliance = 0
            P300 = 0
            If myRed2Type = 0 Then Text = "-"
        End If

    End Sub

    ''' <summary>
    ''' Default property, taking a flag that says whether the parameter has a multi-phase entry (key
    ''' 0). The zeroing below is written back into the fields, so it persists for later reads.
    ''' </summary>
    Default Public ReadOnly Property GetCompliance(ByVal MultiPhase As Boolean) As Byte
        Get
            If MultiPhase And Phase > 0 Then  ' Pri večfaznih dogodkih faze nimajo nobene veljave
                Compliance = 0
                P300 = 0
            End If
            ' Uses the same grade-to-text, colour and style mapping as objQParam.GetCompliance.
            Select Case Compliance
                Case 0
                    ComplianceText = "-"
                    CellColor = Color.FromKnownColor(KnownColor.GrayText)
                    StylePdf = "G"
                Case 1
                    ComplianceText = ResLang.GetString("Res90_220_Result_OK")
                    CellColor = Color.FromKnownColor(KnownColor.WindowText)
                    StylePdf = ""
                Case 2
                    ComplianceText = ResLang.GetString("Res90_220_Result_Failed")
                    CellColor = Color.Red
                    StylePdf = "R"
            End Select
            Return Compliance

        End Get
    End Property

End Class
