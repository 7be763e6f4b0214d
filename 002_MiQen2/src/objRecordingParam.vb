' Builds the display and decode metadata for one recorded memory channel. It does this from a
' parameter code and function, the memory settings (Proc100 parameter table, MD registers) and the
' info settings (energy counters). The channel's measurement key drives its name, unit, percentage
' base, measurement group, decode style and decimal places. Energy and cost groups also pick up a
' counter value and exponent. The constructor also prepares a PQDIF series when the measurement
' has a QM identifier.
Imports DbHelper

Public Class objRecordingParam
    Public ParamCode As Short
    Public ParamFunc As Short
    Public HarmonicNo As Short
    Public P100_Value As Double
    Public CounterValue As Double
    Public CounterExponent As Short
    Public MeasGroup As Short
    Public P100_Tip As String
    Public Decode As String
    Public FieldName As String 'ime polja V bazi
    Public Text As String
    Public TextFunction As String
    Public Unit As String
    ''' <summary>
    ''' 1-based channel slot. It also names the database column, so slot 5 is stored in "Record5".
    ''' </summary>
    Public Index As Byte 'Zap-1..32
    Public DecimalPlaces As Byte
    Public CapInd As Boolean = False
    Public NoNegative As Boolean = False
    Public Statistics As New clsParamStatistics
    Public PqdifSerie As objPqdifSerie = Nothing

    Sub New(ByVal myIndex As Byte, ByVal MyParamCode As Short, ByVal MyParamFunc As Short, _
            ByVal MemorySett As ObjMainSettings, ByVal InfoSett As ObjMainSettings, ByVal Part As String)
        Dim tmpS As String
        Dim tmpKey As String
        Dim tmpReg As Byte
        Dim MeasKey As String
        Dim PhInfo As Byte
        Dim tmpS1 As String
        ParamCode = MyParamCode
        ParamFunc = MyParamFunc
        Index = myIndex
        ' A function value above the count of cbx_Value entries is replaced by 4 before its text
        ' is looked up.
        If ParamFunc > xb_Deklaracije.MySMA.ComboSettings("cbx_Value").Count Then ParamFunc = 4
        TextFunction = xb_Deklaracije.MySMA.ComboSettings("cbx_Value").Item(ParamFunc).Text
        'Harmonic No
        HarmonicNo = DecodeSettMeas.HarmonicNumber(ParamCode)
        FieldName = "Record" & Index
        'Pridobimo Text in Unit, Meas in Meas Group
        If MemorySett.Proc100.Params.ContainsKey(ParamCode) = True Then
            MeasKey = MemorySett.Proc100.Params(ParamCode).MeasKey
            If xb_Deklaracije.MySMA.Measurements.ContainsKey(MeasKey) = False Then Exit Sub
            Text = (xb_Deklaracije.MySMA.Measurements(MeasKey)).Name
            Unit = MemorySett.Proc100.GetUnit(ParamCode, False)
            If IsNothing(Unit) Then Unit = ""
            If xb_Deklaracije.MySMA.Measurements.ContainsKey(MeasKey) Then
                P100_Tip = (xb_Deklaracije.MySMA.Measurements(MeasKey)).P100_Type
            Else
                P100_Tip = 100
            End If
            P100_Value = MemorySett.Proc100.DolociProcent100(P100_Tip)
            'Meas Group
            MeasGroup = MemorySett.Proc100.Params(ParamCode).MeasGroup
            NoNegative = ((xb_Deklaracije.MySMA.MeasurGroups(MeasGroup)).NoNegative)
            Decode = "Signed"
            ' Groups 100 and 105 are decoded as "T2"; every other group is decoded as signed.
            If MeasGroup = 100 Or MeasGroup = 105 Then Decode = "T2"
            DecimalPlaces = MemorySett.Proc100.GetDecimalPlaces(ParamCode, MeasGroup, (xb_Deklaracije.MySMA.Measurements(MeasKey)).ResKey, P100_Tip)
            If MemorySett.Proc100.Params(ParamCode).Flag = "CapInd" Then
                CapInd = True
            End If
            tmpS = "MD"
            tmpReg = 1
            ' Slots 1–8 and 17–24 read register set 1, and slots 9–16 and 25–32 read set 2. For
            ' example, Part "1" with slot 10 reads "M_MD_12" and "M_MD_172", and values 15 and 1
            ' give "MD015001". A missing key just leaves that three-digit block out.
            Select Case Index
                Case 1 To 8, 17 To 24
                    tmpReg = 1
                Case 9 To 16, 25 To 32
                    tmpReg = 2
            End Select
            tmpKey = "M_MD_" & Part & tmpReg
            If MemorySett.Settings.ContainsKey(tmpKey) Then
                If MemorySett.Settings(tmpKey).Reg.ContainsKey(1) Then
                    tmpS &= Format(Val(MemorySett.Settings(tmpKey).Reg(1).New_ValueDec), "000")
                End If
            End If
            tmpKey = "M_MD_" & Part & "7" & tmpReg
            If MemorySett.Settings.ContainsKey(tmpKey) Then
                If MemorySett.Settings(tmpKey).Reg.ContainsKey(1) Then
                    tmpS &= Format(Val(MemorySett.Settings(tmpKey).Reg(1).New_ValueDec), "000")
                End If
            End If
            If xb_Deklaracije.MySMA.Measurements(MeasKey).ID_QM <> "" Then PqdifSerie = New objPqdifSerie(MeasKey, ParamCode, CByte(ParamFunc), tmpS, MeasGroup, HarmonicNo, Part, Index, MemorySett)
            ' Works on the group as stored in Proc100. NoNegative, Decode, DecimalPlaces and the
            ' PQDIF series above were all set from that same value.
            Select Case MeasGroup
                Case 100
                    PhInfo = MemorySett.Proc100.Params(ParamCode).Flag
                    ' With no Action, the counter comes from "EnCnt" plus the flag. Otherwise the
                    ' key is 100*flag+Action, so flag 2 with Action 3 reads "EnCnt203". The
                    ' exponent is always taken from "EnExp" plus the flag.
                    If MemorySett.Proc100.Params(ParamCode).Action = "" Then
                        If InfoSett.Settings.ContainsKey("EnCnt" & PhInfo) Then 'Stevec
                            CounterValue = InfoSett.Settings("EnCnt" & PhInfo).Text 'Stevec
                        End If
                    Else
                        Dim tmpKey1 As Short = 100 * PhInfo + MemorySett.Proc100.Params(ParamCode).Action
                        If InfoSett.Settings.ContainsKey("EnCnt" & tmpKey1) Then 'Stevec
                            CounterValue = InfoSett.Settings("EnCnt" & tmpKey1).Text 'Stevec
                        End If
                    End If
                    If InfoSett.Settings.ContainsKey("EnExp" & PhInfo) Then CounterExponent = InfoSett.Settings("EnExp" & PhInfo).Text 'Eksponent
                Case 105
                    tmpS1 = MemorySett.Proc100.Params(ParamCode).Flag
                    PhInfo = 0
                    ' An empty flag falls back to 0, so "EnCost0" and "EnExp0" are read.
                    If tmpS1 <> "" Then PhInfo = tmpS1
                    If InfoSett.Settings.ContainsKey("EnCost" & PhInfo) Then 'Price of energy
                        CounterValue = InfoSett.Settings("EnCost" & PhInfo).Text
                    End If
                    If InfoSett.Settings.ContainsKey("EnExp" & PhInfo) Then 'Eksponent
                        CounterExponent = InfoSett.Settings("EnExp" & PhInfo).Text
                    End If
                Case 233
                    tmpS1 = MemorySett.Proc100.Params(ParamCode).Action
                    ' Everything after the first six characters of Action is appended as a decimal
                    ' digit. For example, a suffix "4" turns group 233 into 2334, and a suffix
                    ' "12" gives 2342.
                    MeasGroup = MeasGroup * 10 + Right(tmpS1, tmpS1.Length - 6)
            End Select
        End If
    End Sub
End Class

Public Class clsParamStatistics
    Public Minimum As Double
    Public Maximum As Double
    Public Average As Double
    Public Total As Double
End Class
