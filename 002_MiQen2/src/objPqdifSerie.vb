''' <summary>
''' Builds the PQDIF tag description of one measurement series from a measurement key, a parameter
''' function and the memory settings. The constructor reads the measurement's name, channel key and
''' tag names from the global measurement table. The measurement group can then override those names
''' or extend the text. The final names are mapped to byte tag IDs through the PqdifTagIDs
''' dictionaries. ParamFunc sets the value tag, the Max/Min/Avg/Act series key and whether MdKey is
''' kept.
''' </summary>
Public Class objPqdifSerie
    Public Text, Part, MdKey, ChannelKey, SeriesKey As String
    Public ID_Value, ColumnIndex As Int16
    ''' <summary>
    ''' Each tag starts at its dictionary's NONE entry, and the constructor replaces it only when
    ''' the resolved name is found in that dictionary.
    ''' </summary>
    Public tagID_QM As Byte = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QM.Item("ID_QM_NONE"), _
        tagID_QU As Byte = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QU.Item("ID_QU_NONE"), _
        tagID_QC = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QC.Item("ID_QC_NONE"), _
        tagID_Phase As Byte = xb_Deklaracije.MySMA.PqdifTagIDs.ID_Phase.Item("ID_PHASE_NONE"), _
        tagID_Group As Byte
    Public tagID_Freq As Double
    Public tagID_Value
    Sub New(ByVal MeasKey As String, ByVal ParamCode As Int16, ByVal ParamFunc As Byte, ByVal MyMdKey As String, _
            ByVal MeasGroup As Int16, ByVal HarmonicNo As Int16, _
            ByVal myPart As String, ByVal myColumnIndex As Int16, ByVal MemorySett As ObjMainSettings)

        Part = myPart
        ColumnIndex = myColumnIndex
        ID_Value = ParamFunc

        Text = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).Name
        ChannelKey = xb_Deklaracije.MySMA.Measurements(MeasKey).ResKey

        Dim ID_QM As String = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).ID_QM, _
            ID_QU As String = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).ID_QU, _
            ID_QC As String = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).ID_QC, _
            ID_Phase As String = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).ID_Phase

        tagID_Group = xb_Deklaracije.MySMA.Measurements.Item(MeasKey).ID_Group

        ' A string copy, so that energy counters can switch the value tag to 5 while ID_Value, and
        ' with it SeriesKey and MdKey, still follow ParamFunc.
        Dim sID_Value As String = ID_Value

        Select Case MeasGroup
            Case 100
                Dim myFlag As Byte = MemorySett.Proc100.Params.Item(ParamCode).Flag
                Dim ItemKey As String = ""

                ' The flag is zero-padded and its last two characters are kept, so flag 3 gives
                ' the key EnCnt03.
                Dim ImpExpUnitNo As String = "", ItemKeyImpExp As String = "EnCnt" & Right("00" & MemorySett.Proc100.Params.Item(ParamCode).Flag, 2)

                If MemorySett.Proc100.Units.Items.ContainsKey(ItemKeyImpExp) Then
                    ImpExpUnitNo = MemorySett.Proc100.Units.Items(ItemKeyImpExp).Key

                    sID_Value = 5

                    ' For pulse units the phase becomes a general phase named by the unit key, so
                    ' unit key 2 gives ID_PHASE_GENERAL_2.
                    If MemorySett.Proc100.Units.Items(ItemKeyImpExp).Text = ResLang.GetString("Res36_Energy_PulseShort") Then
                        ID_Phase = "ID_PHASE_GENERAL_" + ImpExpUnitNo
                        ID_QU = "ID_QU_SAMPLES"
                        ID_QC = "ID_QC_ARITH_SUM"
                    Else
                        ' Unit key 1, 2 or 3 selects watt-, var- or VA-hours and the quantity
                        ' letter P, Q or S. Any other key keeps the measurement's own QU and QC
                        ' names.
                        Select Case ImpExpUnitNo
                            Case 1
                                ID_QU = "ID_QU_WATTHOURS"
                                ID_QC = "P"
                            Case 2
                                ID_QU = "ID_QU_VARHOURS"
                                ID_QC = "Q"
                            Case 3
                                ID_QU = "ID_QU_VAHOURS"
                                ID_QC = "S"
                        End Select

                        ' Unit 2 yields ID_QC_Q_INTG, and a suffix from ImpExp2PqdifIdent may then
                        ' be appended.
                        ID_QC = "ID_QC_" & ID_QC & "_INTG"

                        ItemKeyImpExp = "ImpExpEnCnt" & Right("00" & MemorySett.Proc100.Params.Item(ParamCode).Flag, 2)
                        If MemorySett.Proc100.Units.Items.ContainsKey(ItemKeyImpExp) Then
                            ID_QC += ImpExp2PqdifIdent(MemorySett.Proc100.Units.Items(ItemKeyImpExp).Text)

                            ' The import/export unit key picks phase A, B or C to neutral. Other
                            ' keys keep the measurement's phase.
                            Select Case MemorySett.Proc100.Units.Items(ItemKeyImpExp).Key
                                Case 5, 6, 7
                                    ID_Phase = "ID_PHASE_AN"
                                Case 9, 10, 11
                                    ID_Phase = "ID_PHASE_BN"
                                Case 13, 14, 15
                                    ID_Phase = "ID_PHASE_CN"
                            End Select
                        End If
                    End If

                End If

            Case 300, 310, 320
                ' Harmonics start from 50 Hz times the harmonic number, which the nominal
                ' frequency register replaces when it is present.
                tagID_Freq = 50 * HarmonicNo
                tagID_Group = HarmonicNo

                If MemorySett.Settings.Item("C_FreqN").Reg.ContainsKey(1) Then
                    tagID_Freq = MemorySett.Settings.Item("C_FreqN").Reg(1).New_ValueDec * HarmonicNo
                End If

                ' The harmonic number is appended to the channel key, so harmonic 5 adds H5.
                ChannelKey = ChannelKey & "H" & HarmonicNo
                tagID_Freq = 0
            Case 735, 736
                ' The phase number is the part of the channel key before the first underscore,
                ' less its first four characters, and it must convert to Byte.
                Dim sPhase As String = Left(ChannelKey, InStr(ChannelKey, "_") - 1)
                Dim iPhase As Byte = Right(sPhase, Len(sPhase) - 4)
                ' Drops the last two characters of the name before the interharmonic frequency is
                ' appended.
                Text = Trim(Left(Text, Text.Length - 2))
                tagID_Freq = 0

                ' The frequency is added to the text only when the phase's register 1 exists.
                If MemorySett.Settings.Item("Q_IntH_Frq" & iPhase).Reg.ContainsKey(1) Then
                    tagID_Freq = MemorySett.Settings.Item("Q_IntH_Frq" & iPhase).Reg(1).New_ValueDec
                    Text = Text & " " & tagID_Freq & " " & ResLang.GetString("Res26_Unit_Hz")
                End If

                tagID_Freq = 0
            Case 740
                ' Appends the signalling frequency setting and the Hz resource string to the text,
                ' so a value of 200 gives the name followed by 200 and that unit.
                tagID_Freq = MemorySett.Settings.Item("Q_SigV_Freq").Reg(1).New_ValueDec
                Text = Text & " " & tagID_Freq & " " & ResLang.GetString("Res26_Unit_Hz")
                tagID_Freq = 0
            Case 233, 2331, 2332, 2333, 2334
                ' Analogue channels take their quantity measured and units from the unit entry, if
                ' AnalogueUnit knows that unit.
                Dim UnitNo As String = MemorySett.Proc100.GetUnit(ParamCode, True)
                If xb_Deklaracije.MySMA.PqdifTagIDs.AnalogueUnit.ContainsKey(UnitNo) Then
                    ID_QM = xb_Deklaracije.MySMA.PqdifTagIDs.AnalogueUnit(UnitNo).ID_QM
                    ID_QU = xb_Deklaracije.MySMA.PqdifTagIDs.AnalogueUnit(UnitNo).ID_QU
                End If
        End Select

        ' Uses sID_Value, which is 5 for energy counters and otherwise ParamFunc.
        tagID_Value = xb_Deklaracije.MySMA.PqdifTagIDs.ID_Value(sID_Value)

        ' Only functions 2 and 3 keep the caller's MdKey.
        If ID_Value = 2 Or ID_Value = 3 Then
            MdKey = MyMdKey
        Else
            'For Extremes compare
            MdKey = ""
        End If

        ' Functions outside 0 to 7 leave SeriesKey unset.
        Select Case ID_Value
            Case 0, 2, 6
                SeriesKey = "Max"
            Case 1, 3, 7
                SeriesKey = "Min"
            Case 4
                SeriesKey = "Avg"
            Case 5
                SeriesKey = "Act"
        End Select

        ' A resolved name that is missing from its dictionary leaves the NONE default in place.
        If xb_Deklaracije.MySMA.PqdifTagIDs.ID_QM.ContainsKey(ID_QM) Then tagID_QM = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QM.Item(ID_QM)
        If xb_Deklaracije.MySMA.PqdifTagIDs.ID_QU.ContainsKey(ID_QU) Then tagID_QU = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QU.Item(ID_QU)
        If xb_Deklaracije.MySMA.PqdifTagIDs.ID_QC.ContainsKey(ID_QC) Then tagID_QC = xb_Deklaracije.MySMA.PqdifTagIDs.ID_QC.Item(ID_QC)
        If xb_Deklaracije.MySMA.PqdifTagIDs.ID_Phase.ContainsKey(ID_Phase) Then tagID_Phase = xb_Deklaracije.MySMA.PqdifTagIDs.ID_Phase.Item(ID_Phase)

    End Sub

End Class
