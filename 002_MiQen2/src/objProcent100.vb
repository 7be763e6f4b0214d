' Converts readings of a measuring device between percent-of-nominal values and engineering
' values, and builds their units, header texts and decimal places. LoadP100Database fills Params
' from the device's RAO table, and the other methods look parameters up by that key.
' NewSettingValue takes device settings one key at a time and recomputes the nominal values Un,
' Inn, Iaux and Pn. DolociProcent100 hands those values out as the 100% reference for
' GetProc2Value, GetValue2Proc and GetDecimalPlaces, so conversions depend on the state the loader
' and the setting calls leave behind.
Imports MiQen2.OleDb

Public Class objProcent100
    ''' <summary>
    ''' Keyed by the Velicina column as text. Callers pass Short codes, which are converted to that
    ''' string key when looked up.
    ''' </summary>
    Public Params As New Dictionary(Of String, sctParamP100)
    Public AnalogueInputs As New Dictionary(Of String, objAnalogueInput)
    Public Units As New objUnits
    Public Exist_SecondaryCurrent As Boolean
    Public A_Calib As String

    ''' <summary>
    ''' Setting values are kept as strings and take part in arithmetic through implicit conversion.
    ''' V_Range and A_Range hold register values divided by 100.
    ''' </summary>
    Private Connect, V_Prim, V_Sec, A_Prim, A_Prim_Aux, A_Sec, A_Sec_Aux, V_Range, A_Range, V_Calib, C_FreqN, I_CT, Inn, Iaux, Un, Pn As String
    Private f400Hz As Boolean

    ''' <summary>
    ''' Stores one setting, then recomputes the derived nominals on every call, so they reflect
    ''' whichever keys have arrived so far.
    ''' </summary>
    Public Sub NewSettingValue(ByVal Key As String, ByVal SettObject As objSetting)
        Select Case Key
            Case "C_Connect" : Connect = SettObject.Reg(1).New_ValueDec
            Case "I_V_Calib" : V_Calib = SettObject.Text
            Case "I_A_Calib" : A_Calib = SettObject.Text

            Case "C_V_Prim" : V_Prim = SettObject.Text
            Case "C_V_Sec" : V_Sec = SettObject.Text
            Case "C_A_Prim" : A_Prim = SettObject.Text
            Case "C_A_Prim_Aux" : A_Prim_Aux = SettObject.Text
            Case "C_A_Sec" : A_Sec = SettObject.Text
            Case "C_A_Sec_Aux" : A_Sec_Aux = SettObject.Text
            Case "C_FreqN" : C_FreqN = SettObject.Text
            ' A register of 12000 gives A_Range or V_Range 120, and the later division by 100
            ' turns that into a factor of 1.2.
            Case "C_V_Range" : V_Range = SettObject.Reg(1).New_ValueDec / 100
            Case "C_A_Range" : A_Range = SettObject.Reg(1).New_ValueDec / 100

            Case "I_SoftVer"
                ' Only versions 273 and 274 set the flag. Any other version clears it.
                If SettObject.Reg(1).New_ValueDec = 273 Or SettObject.Reg(1).New_ValueDec = 274 Then f400Hz = True Else f400Hz = False

            Case "I_Max_V" : V_Calib = Decode_ExponentInteger(SettObject.Reg(1).New_ValueHex) / 1000
            Case "O_V_Range" : V_Range = SettObject.Reg(1).New_ValueDec / 100

            Case "I_Max_A" : A_Calib = Decode_ExponentInteger(SettObject.Reg(1).New_ValueHex) / 1000
            Case "O_A_Range" : A_Range = SettObject.Reg(1).New_ValueDec / 100

            ' The R keys write into the same V_Calib and V_Range fields as the V keys, so
            ' whichever arrives last wins.
            Case "I_Max_R" : V_Calib = Decode_ExponentInteger(SettObject.Reg(1).New_ValueHex)
            Case "O_R_Range" : V_Range = SettObject.Reg(1).New_ValueDec / 100
        End Select

        ' Without a secondary current, A_Prim is used directly, and neither the ratio nor A_Calib
        ' applies.
        If Exist_SecondaryCurrent = True Then I_CT = Deli(A_Prim, A_Sec) * A_Calib Else I_CT = A_Prim

        Un = (Deli(V_Prim, V_Sec) * V_Calib) * V_Range / 100
        Inn = (I_CT) * A_Range / 100

        Iaux = (Deli(A_Prim_Aux, A_Sec_Aux) * A_Calib) * A_Range / 100

        Pn = Un * Inn
    End Sub

    ''' <summary>
    ''' Connection strings look like "*5*3*". Wrapping the code in asterisks means connection 1 does
    ''' not match inside "*11*". An unknown ParamCode throws rather than returning False.
    ''' </summary>
    Public Function IsMeasurementInConnection(ByVal ParamCode As Short, ByVal Connection As Short) As Boolean
        Return (InStr(Params(ParamCode).Connection, "*" & Connection & "*") <> 0)
    End Function

    ''' <summary>
    ''' Computes Procent of the 100% reference. It then applies the per-key adjustments and rounds
    ''' to the reference's precision unless Round is False.
    ''' </summary>
    Public Function GetProc2Value(ByVal ParamCode As Short, ByVal Procent As Double, ByVal P100_Tip As String, ByVal Proc100 As Double, Optional ByVal Round As Boolean = True) As Double
        If Params.ContainsKey(ParamCode) = False Then Return 0

        Dim VV, ProcCode, Vrednost, MM As Double
        Dim MeasKey As String = Params(ParamCode).MeasKey
        Dim AnInCode As Byte
        Dim Decimalk As Double

        If P100_Tip = "" Then
            If MySMA.Measurements.ContainsKey(MeasKey) Then
                P100_Tip = MySMA.Measurements(MeasKey).P100_Type
            Else
                ' The number 100 becomes the text "100", which DolociProcent100 resolves through
                ' Val to a reference of 100.
                P100_Tip = 100
            End If
        End If
        If Proc100 = 0 Then Proc100 = DolociProcent100(P100_Tip)

        VV = Procent * Proc100 / 100
        Select Case Params(ParamCode).MeasGroup
            Case eEtherMeasGroup.meAnalogueInputs, eEtherMeasGroup.meAnalogueInputsAvg, eEtherMeasGroup.meAnalogueInputsMin, eEtherMeasGroup.meAnalogueInputsMax, eEtherMeasGroup.meAnalogueInputsDyn
                ' Analogue input codes are the measurement key minus 2399, so key 2401 maps to
                ' input 2. Those inputs do their own conversion.
                AnInCode = MeasKey - 2399
                If AnalogueInputs.ContainsKey(AnInCode) Then Return AnalogueInputs(AnInCode).Procent2Value(Procent)
                Return 0
        End Select

        If MeasKey = 1210 Then
            ' Offset of 55 that GetValue2Proc undoes by subtracting 55. With f400Hz the result is
            ' scaled by 10 and clamped to 300–650, otherwise to 35–70.
            VV += 55

            If f400Hz = True Then
                VV *= 10
                If VV < 300 Then VV = 300
                If VV > 650 Then VV = 650
            Else
                If VV < 35 Then VV = 35
                If VV > 70 Then VV = 70
            End If
        End If

        If MeasKey = 1211 Then
            ' This key ignores the passed reference. For example, with C_FreqN 50 and Procent 20,
            ' VV = 20 × 10 / 100 + 50 = 52.
            MM = C_FreqN
            Proc100 = 10
            VV = Procent * Proc100 / 100
            VV += MM
            ' The special input -327.68 yields 0 instead of an offset value.
            If Procent = -327.68 Then VV = 0
        End If

        If MeasKey = 1220 Then
            VV = Temperatura_C2F(VV, Units.Items("Temperature").Key)
        End If

        If Round = False Then Return VV
        ' The rounding step is the power of ten at or below Proc100/1000. For example, 500 gives
        ' 0.5, log10 is -0.301, Int gives -1, and the step is 0.1. A zero reference returns 0.
        Decimalk = Proc100 / 1000
        If Decimalk = 0 Then Return Vrednost

        Try
            ProcCode = 10 ^ Int(Math.Log(Decimalk) / Math.Log(10))
            Vrednost = Int(VV / ProcCode + 0.5) * ProcCode
        Catch : Vrednost = 0 : End Try

        Return Vrednost
    End Function

    ''' <summary>
    ''' Inverse of GetProc2Value: removes the same offsets, then expresses the value as a percentage
    ''' of the reference. For key 1211 with C_FreqN 50, a value of 52 gives (52 − 50) / 10 × 100 =
    ''' 20. Key 1210 is not clamped here.
    ''' </summary>
    Public Function GetValue2Proc(ByVal ParamCode As Short, ByVal Value As Double, ByVal P100_Tip As String) As Double
        If Params.ContainsKey(ParamCode) = False Then Return 0

        Dim Temp, Proc100 As Double
        Dim AnInCode As Byte

        If P100_Tip = "" Then
            If MySMA.Measurements.ContainsKey(Params(ParamCode).MeasKey) Then
                P100_Tip = MySMA.Measurements(Params(ParamCode).MeasKey).P100_Type
            Else
                P100_Tip = 100
            End If
        End If
        Proc100 = DolociProcent100(P100_Tip)

        Select Case Params(ParamCode).MeasGroup
            Case eEtherMeasGroup.meAnalogueInputs, eEtherMeasGroup.meAnalogueInputsAvg, eEtherMeasGroup.meAnalogueInputsMin, eEtherMeasGroup.meAnalogueInputsMax, eEtherMeasGroup.meAnalogueInputsDyn
                AnInCode = Params(ParamCode).MeasKey - 2399
                If AnalogueInputs.ContainsKey(AnInCode) Then Return AnalogueInputs(AnInCode).Value2Procent(Value)
                Return 0
        End Select

        ' With f400Hz the value is divided by 10 before the 55 offset is removed, mirroring the
        ' forward order of adding 55 and then multiplying.
        If Params(ParamCode).MeasKey = 1210 Then Temp = -55 : If f400Hz = True Then Value /= 10
        If Params(ParamCode).MeasKey = 1211 Then Temp = -C_FreqN : Proc100 = 10
        If Params(ParamCode).MeasKey = 1220 Then Value = Temperatura_F2C(Value, Units.Items("Temperature").Key)

        Return Deli(Value + Temp, Proc100) * 100
    End Function

    ''' <summary>
    ''' Maps a type code to its 100% reference. The three-phase codes use a multiplier of 3 unless
    ''' Connect is 1 or less. Unknown codes fall back to Val, so "230" gives 230 and non-numeric
    ''' text gives 0.
    ''' </summary>
    Public Function DolociProcent100(ByVal P100_Tip As String) As Double
        Dim ContphasesMulti As Byte = 3
        If Connect <= 1 Then ContphasesMulti = 1

        Select Case P100_Tip
            Case "U" : Return Un
            Case "Ucal" : Return V_Calib
            Case "I" : Return Inn
            Case "Iaux" : Return Iaux
            Case "Ical" : Return A_Calib
            Case "3I" : Return ContphasesMulti * Inn
            Case "P" : Return Pn
            Case "3P" : Return ContphasesMulti * Pn
            Case "UDC" : Return (V_Range * V_Calib) / 100
            Case "IDC" : Return (A_Range * A_Calib) / 100
            Case "EN" : Return 10000
        End Select

        Return Val(P100_Tip)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first parameter whose MeasKey matches. It returns 0 when none
    ''' matches, which is also the key of the placeholder entry.
    ''' </summary>
    Public Function MeasCode2ParamCode(ByVal MeasCode As Short) As Short
        For Each ws In Params
            If ws.Value.MeasKey = MeasCode Then Return ws.Key
        Next

        Return 0
    End Function

    Public Sub LoadP100Database(ByVal DeviceTypeOM As String)
        Dim conn As OleDbConnection
        Dim comm As OleDbCommand
        Dim reader As OleDbDataReader
        Dim sct As sctParamP100

        Params.Clear()
        AnalogueInputs.Clear()
        Units.Items.Clear()

        ' The temperature unit is reset to the first combo entry on every load. It is the only
        ' unit present if the device has no RAO table.
        Units.Items.Add("Temperature", New ComboItem(0, MySMA.ComboSettings("cbx_TempUnit").Item(0).Text))

        If MySMA.Devices(DeviceTypeOM).TableRAO = "" Then Exit Sub

        conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        conn.Open()
        ' The device's Type text is inserted directly as the WHERE condition, and rows come
        ' ordered by Group and then Koda.
        comm = New OleDb.OleDbCommand("SELECT * FROM RAO_" & MySMA.Devices(DeviceTypeOM).TableRAO & " WHERE " & MySMA.Devices(DeviceTypeOM).Type & " ORDER BY Group,Koda", conn)
        reader = comm.ExecuteReader

        ' Placeholder under key "0" whose Connection lists codes 0–5, so IsMeasurementInConnection
        ' is true for it on any of those connections.
        sct = New sctParamP100
        sct.MeasKey = "0"
        sct.MeasGroup = "0"
        sct.Connection = "*5*3*4*2*1*0*"
        sct.Display = True
        sct.AnOutput = True
        sct.Alarm = False
        sct.Memory = False
        sct.Enabled = True
        sct.Name = "-"
        sct.ShortName = "-"
        sct.ProcMin = -300
        sct.ProcMax = 300
        Params.Add("0", sct)

        While reader.Read()
            sct = New sctParamP100
            sct.MeasKey = reader!Koda
            sct.MeasGroup = reader!Group
            sct.Connection = reader!Connect & ""
            sct.Alarm = reader!Alarm
            sct.Memory = reader!Memory
            sct.Display = reader!LCD
            sct.AnOutput = reader!An_Out
            sct.Action = reader!Action & ""
            sct.Flag = reader!Flag & ""

            ' Each Koda must exist in MySMA.Measurements, or the lookup throws and the load stops.
            sct.Name = MySMA.Measurements(sct.MeasKey).Name
            sct.ShortName = MySMA.Measurements(sct.MeasKey).ShortName
            sct.ProcMin = MySMA.Measurements(sct.MeasKey).ProcMin
            sct.ProcMax = MySMA.Measurements(sct.MeasKey).ProcMax
            ' A row with Velicina "0" replaces the placeholder. Any other repeated Velicina makes
            ' Add throw.
            If reader!Velicina = "0" And Params.ContainsKey("0") = True Then Params.Remove(0)

            sct.Enabled = True

            Params.Add(reader!Velicina, sct)
        End While

        reader.Close()
        conn.Close()
    End Sub

    ''' <summary>
    ''' Picks the unit source by group. Energy counters use a two-digit suffix, so Flag "3" looks up
    ''' "EnCnt03". Unknown entries give an empty string.
    ''' </summary>
    Public Function GetUnit(ByVal ParamCode As Short, ByVal EmptyForEnergy As Boolean) As String
        If Params.ContainsKey(ParamCode) = False Then Return ""

        Dim VV As Short = Params(ParamCode).MeasKey
        Dim GR As Short = Params(ParamCode).MeasGroup
        Dim AnInCode As Byte
        Dim EnCntIndex As String

        Select Case GR
            Case eEtherMeasGroup.meAnalogueInputs, eEtherMeasGroup.meAnalogueInputsAvg, eEtherMeasGroup.meAnalogueInputsMin, eEtherMeasGroup.meAnalogueInputsMax, eEtherMeasGroup.meAnalogueInputsDyn
                AnInCode = VV - 2399
                If Units.Items.ContainsKey("AnalogueInput" & AnInCode) Then Return Units.Items("AnalogueInput" & AnInCode).Text Else Return ""

            Case eEtherMeasGroup.meEnergyCounters
                If EmptyForEnergy = True Then Return ""

                EnCntIndex = "EnCnt" & Right("00" & Params(ParamCode).Flag, 2)
                If Units.Items.ContainsKey(EnCntIndex) Then Return Units.Items(EnCntIndex).Text Else Return ""

            Case eEtherMeasGroup.meCurrency
                If Units.Items.ContainsKey("Currency") Then Return Units.Items("Currency").Text Else Return ""

            Case Else
                If VV = 1220 Then Return Units.Items("Temperature").Text

                If MySMA.Measurements.ContainsKey(VV) Then Return MySMA.Measurements(VV).Unit Else Return ""
        End Select
    End Function

    Public Function GetTextRecorderHeader(ByVal ParamCode As Short, ByVal HarmonicNo As Short, ByVal Func As Short, ByVal GridHeader As Boolean, ByVal NortaVio As Boolean)
        ' Any failure, such as a missing parameter or combo index, jumps to L2 and returns the
        ' "not set" resource text.
        On Error GoTo L2
        Dim VV As Short = Params(ParamCode).MeasKey
        Dim GR As Short = Params(ParamCode).MeasGroup
        Dim Text, GroupN, Ediln, Unit, EnCntIndex As String

        With MySMA.Measurements(VV)
            Text = .ShortName
            GroupN = .NortaVioIdent
        End With

        Unit = GetUnit(ParamCode, False)
        ' The separator is " - " outside grid headers and a line feed inside them.
        Ediln = " - "

        ' The unit is shown only in grid headers. Otherwise it is blanked, which also leaves it
        ' out of the NortaVio text.
        If GridHeader Then Ediln = vbLf Else Unit = ""

        Select Case GR
            Case eEtherMeasGroup.meEnergyCounters
                If Unit <> "" Then Text &= " [" & Unit & "]"

                EnCntIndex = "ImpExpEnCnt" & Right("00" & Params(ParamCode).Flag, 2)
                If Units.Items.ContainsKey(EnCntIndex) Then Text &= Ediln & Units.Items(EnCntIndex).Text

            Case eEtherMeasGroup.meHarmonicsU, eEtherMeasGroup.meHarmonicsI, eEtherMeasGroup.meHarmonicsIaux
                Text &= HarmonicNo
                ' The harmonic number is padded to two digits for GroupN, so 5 becomes "05", while
                ' Text gets it unpadded.
                GroupN = Trim(GroupN) & Format(HarmonicNo, "00")

                If Unit <> "" Then Text &= " [" & Unit & "]"

                Text &= Ediln & MySMA.ComboSettings("cbx_ValueS").Item(Func).Text
            Case Else
                If Unit <> "" Then Text &= " [" & Unit & "]"
                Text &= Ediln & MySMA.ComboSettings("cbx_ValueS").Item(Func).Text
        End Select

        ' The NortaVio layout replaces the whole text built above.
        If NortaVio Then Text = GroupN & xb_Deklaracije.NortaVioFunction(Func) & vbLf & Unit

        Return Text
L2:
        Return ResLang.GetString("Res25_NotSet")
    End Function

    ''' <summary>
    ''' Values of 1 or more are mirrored as 2 − value and marked with OffsetCapInd 2, so 1.2 shows
    ''' as 0.8 with the Ind label. Values below 1 keep their value, get offset 0 and the Cap label.
    ''' Unformatted calls return the number after mirroring.
    ''' </summary>
    Public Function GetTextCapInd(ByVal Vrednost As Single, ByRef OffsetCapInd As Byte, ByVal Formated As Boolean) As String
        Select Case Vrednost
            Case Is >= 1
                OffsetCapInd = 2
                Vrednost = 2 - Vrednost
                If Formated Then
                    Return Fmt(Vrednost, 3) & " " & ResLang.GetString("Res36_Energy_Unit_Ind")
                End If
            Case Is < 1
                OffsetCapInd = 0
                If Formated Then
                    Return Fmt(Vrednost, 3) & " " & ResLang.GetString("Res36_Energy_Unit_Cap")
                End If
        End Select

        Return Fmt(Vrednost, 3)
    End Function

    ''' <summary>
    ''' Derives decimals from the reference divided by 10000. For example, 500 gives 0.05, log10 is
    ''' -1.301, Int gives -2, so 2 places. Negative results clamp to 0.
    ''' </summary>
    Public Function GetDecimalPlaces(ByVal ParamCode As Short, ByVal MeasGroup As Short, ByVal MeasKey As String, ByVal P100_Tip As String) As Byte
        Dim VV As Single = DolociProcent100(P100_Tip) / 10000
        Dim AnInCode As String

        Select Case MeasGroup
            Case eEtherMeasGroup.meEnergyCounters
                VV = 0
            Case eEtherMeasGroup.meAnalogueInputs, eEtherMeasGroup.meAnalogueInputsAvg, eEtherMeasGroup.meAnalogueInputsMin, eEtherMeasGroup.meAnalogueInputsMax, eEtherMeasGroup.meAnalogueInputsDyn
                ' Drops the first five characters of MeasKey to form the analogue input key.
                AnInCode = Right(MeasKey, MeasKey.Length - 5)
                VV = 3 - AnalogueInputs(AnInCode).Exponent
                If VV < 0 Then VV = 0
            ' Group 400 skips the log step and keeps the scaled reference itself.
            Case Is <> 400   'Bez
                If VV Then VV = -Int(Math.Log(VV) / Math.Log(10))
                If VV < 0 Then VV = 0
        End Select

        ' CapInd parameters always get 0 decimals, regardless of the group result.
        If Params(ParamCode).Flag = "CapInd" Then VV = 0

        Return VV
    End Function

End Class
