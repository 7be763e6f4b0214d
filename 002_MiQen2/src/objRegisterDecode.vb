' Holds the raw registers of one setting and turns them into display text. Assigning ValueHex
' splits the hex string into objRegister entries according to DecodeReg and NumOfReg; reading
' ValueHex joins every register's New_ValueHex again. IsChanged reports whether any register
' changed. GetText picks a decoder by DecodeText, stores the result in Text and returns it. Many
' decoders read registers through MainSettObject.Settings(Key) rather than through this object's
' own Reg.
Option Explicit On

Public Class objRegisterDecode
    ''' <summary>
    ''' Keys are added as the integers 1 to NumOfReg and implicitly converted to the strings "1",
    ''' "2" and so on, so lookups such as Reg(1) find the same entries.
    ''' </summary>
    Public Reg As New Dictionary(Of String, objRegister)
    Public Group As String
    Public Address As String
    Public Name As String
    Public Text As String
    Public DecodeReg As String
    Public DecodeText As String
    Public NumOfReg As Int16
    Public SoftVer As Short
    ''' <summary>
    ''' The getter rebuilds this from the registers on every read, so a string assigned through the
    ''' setter is not returned unchanged.
    ''' </summary>
    Private objValueHex As String


    Public Property ValueHex() As String
        Get
            ' The result is concatenated in the dictionary's enumeration order; for example
            ' registers "0001" and "00FF" give "000100FF".
            objValueHex = ""
            For Each item As KeyValuePair(Of String, objRegister) In Reg
                objValueHex += item.Value.New_ValueHex
            Next
            ValueHex = objValueHex
        End Get
        Set(ByVal value As String)
            objValueHex = value
            ' DecodeReg, NumOfReg and DecodeText must be set before this assignment, because
            ' CreateRegCollection reads all three.
            CreateRegCollection(value)
        End Set
    End Property

    Public Function IsChanged() As Boolean
        ' Every register is checked with no early exit; an empty Reg returns False.
        IsChanged = False
        For Each item As KeyValuePair(Of String, objRegister) In Reg
            If item.Value.IsChanged = True Then IsChanged = True
        Next
    End Function

    Private Sub CreateRegCollection(ByVal ValueHex As String)
        ' A string, or any single-register type, is kept as one register under key 1.
        If DecodeReg = "Str" Or NumOfReg = 1 Then
            Dim MyObjRegister As New objRegister
            Dim bitReg As Int16

            ' For a "C_" type the incoming hex is discarded and replaced by the text after "C_",
            ' encoded as a 4-digit Int. DecodeReg is then permanently changed to "Int", so later
            ' assignments take the plain Int path.
            If DecodeReg Like "C_*" Then
                ValueHex = DecodeSettMeas.CodeHex(Right(DecodeReg, DecodeReg.Length - 2), 4, "Int")
                DecodeReg = "Int"
            End If
            MyObjRegister.DataType = DecodeReg

            'Provera da li je bit reg
            If DecodeReg Like "Bit_*" Then
                ' The bit number is the text after "Bit_"; for example "Bit_3" gives 3. Decode_Bit
                ' takes that bit as both start and end, and the single-bit result is re-encoded as
                ' a 4-digit Int. A suffix that is not numeric makes CType throw.
                bitReg = CType(Microsoft.VisualBasic.Right(DecodeReg, DecodeReg.Length - 4), Short)
                MyObjRegister.New_ValueHex = DecodeSettMeas.CodeHex(DecodeSettMeas.Decode_Bit(ValueHex, bitReg, bitReg), 4, "Int")
            Else
                'Druge vrednosti za registre
                If DecodeReg = "Str" Then
                    ' A string keeps the whole hex input in one register, whatever its length.
                    MyObjRegister.New_ValueHex = ValueHex
                Else
                    ' Other single-register types keep only the first 4 hex digits, one 16-bit
                    ' register; any further digits are dropped.
                    MyObjRegister.New_ValueHex = Mid(ValueHex, 1, 4)
                End If
            End If

            MyObjRegister.Equalize()
            ' The old entry is removed first because Dictionary.Add throws on a key that already
            ' exists.
            If Reg.ContainsKey(1) Then Reg.Remove(1)
            Reg.Add(1, MyObjRegister)
        Else
            ' Register i takes 4 hex digits starting at 4*(i-1)+1; for example i=3 reads digits 9
            ' to 12. If the input is too short, Mid returns a shorter or empty string.
            For i As Int32 = 1 To NumOfReg
                Dim MyObjRegister As New objRegister
                MyObjRegister.DataType = DecodeReg
                ' For analogue inputs, registers 2 and 3 are typed as strings whatever DecodeReg
                ' says.
                If DecodeText = "AnInput" And (i = 2 Or i = 3) Then MyObjRegister.DataType = "Str"
                MyObjRegister.New_ValueHex = Mid(ValueHex, 4 * (i - 1) + 1, 4)
                MyObjRegister.Equalize()
                If Reg.ContainsKey(i) Then Reg.Remove(i)
                Reg.Add(i, MyObjRegister)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Key and MainSettObject are optional, but every case that reaches MainSettObject or
    ''' Settings(Key) needs both of them.
    ''' </summary>
    Public Function GetText(Optional ByVal Key As String = "", Optional ByVal MainSettObject As ObjMainSettings = Nothing) As String
        '-----------------------------------------
        '-----------------------------------------
        Select Case DecodeText
            'Za sve ostale koji se razlikuju samo po predznaku
            Case "Text", "Reg", "Reg_Null0", "Reg_NoRec", "Reg*10", "Reg*W2m", "Reg/10", "Reg/100",
                 "Reg/100_Dis", "Reg/1000", "SynVolt4", "StartCurr4", "StartCurrent", "RangeUsed", "SigInt", "SigInt/100", "CT_Rate"
                ' All these variants pass only register 1's decimal value; any difference between
                ' them is left to DeCodeSimpleSettings.
                Text = DeCodeSimpleSettings(Reg(1).New_ValueDec, Key, MainSettObject, False)

            Case "Long"
                '----------------
                Text = DecodeHex(MainSettObject.Settings(Key).Reg(1).New_ValueHex & MainSettObject.Settings(Key).Reg(2).New_ValueHex, "")
                '----------------
            Case "SigLong"
                '----------------
                Text = CStr(DecodeT3_Signed(MainSettObject.Settings(Key).Reg(1).New_Value & MainSettObject.Settings(Key).Reg(2).New_Value))
                '----------------
            Case "Const"
                '----------------
                Text = MainSettObject.Settings(Key).DecodeReg
                '----------------
            Case "Reg/Dis"
                '---------------- 
                If Reg(1).New_ValueDec > 0 Then
                    ' A positive value is shown as the number itself; zero or a negative value
                    ' shows the localized Disabled text.
                    Text = Reg(1).New_ValueDec
                Else
                    Text = xb_Deklaracije.ResLang.GetString("Res25_Disabled")
                End If
                '----------------
            Case "ExpInt"
                '----------------
                Text = CStr(Decode_ExponentInteger(Reg(1).New_ValueHex))
                '----------------
            Case "ExpInt1"
                '----------------
                Text = Decode_ExponentInteger_1(Reg(1).New_ValueHex)
                '----------------
            Case "ExpInt2"
                '----------------
                Text = Decode_ExponentInteger_2(Reg(1).New_ValueHex)
                '----------------
            Case "ExpInt/10"
                '----------------
                Text = CStr(Decode_ExponentInteger(Reg(1).New_ValueHex) / 10)
                '----------------
            Case "ExpInt/1000"
                '----------------
                Text = CStr(Decode_ExponentInteger(Reg(1).New_ValueHex) / 1000)
                '----------------
            Case "OutParam"
                '----------------
                If MainSettObject.Proc100.Params.ContainsKey(Reg(1).New_ValueDec) Then
                    ' The register value is used as a key into the Proc100 parameters; a value
                    ' with no match shows "-".
                    Text = MainSettObject.Proc100.Params(Reg(1).New_ValueDec).Name
                Else
                    Text = "-"
                End If
                '----------------
            Case "SoftVer"
                Text = Decode_SoftVer(Reg(1).New_ValueDec)
                '----------------
            Case "SoftVerCom" : Text = Decode_SoftVerComm(Reg(1).New_ValueDec)
            Case "CheckSum" : Text = Decode_CheckSum(Reg(1).New_ValueDec)
            Case "SerNoTMC"
                '----------------
                If Reg(1).New_ValueDec > 0 Then
                    ' For example 1234 becomes "TMC1234"; zero gives an empty string.
                    Text = "TMC" & Reg(1).New_ValueDec
                Else
                    Text = ""
                End If

            '----------------
            Case "DateTime" : Text = Decode_DateTime(Reg(1).New_ValueHex, Reg(2).New_ValueHex, Reg(3).New_ValueHex, Reg(4).New_ValueHex)
            Case "DateTimeM" : Text = Decode_DateTime_Memory(Reg(1).New_ValueHex, Reg(2).New_ValueHex, Reg(3).New_ValueHex, Reg(4).New_ValueHex)
            Case "Date_d.m.y" : Text = Decode_DateT10(Reg(1).New_ValueHex, Reg(2).New_ValueHex)
            Case "Date_d.m" : Text = Decode_DateT10A(Reg(1).New_ValueHex)
            Case "Time_h:m:s" 'Tacnost do sekunde
                Text = Decode_TimeT9(Reg(1).New_ValueHex, Reg(2).New_ValueDec)
            Case "Time_h:m" 'Tacnost do minuta
                Text = Decode_TimeT9A(Reg(1).New_ValueHex)
            Case "Comm1" : Text = Decode_Communication1(Me)
            Case "Comm7" : Text = Decode_Communication7(Me)
            Case "Comm7C" : Text = Decode_Communication7C(Me)
            Case "Comm7_IR" : Text = Decode_Communication7_IR()
            Case "MacAddress" : Text = Decode_Mac_Address(Me)
            ' The address registers come from this object, while the flags, text and edit state
            ' come from the setting named by Key.
            Case "AddressIP" : Text = Decode_IP_Address(Reg(1).New_ValueHex, Reg(2).New_ValueHex, MainSettObject.Settings(Key).Action2_Flag, MainSettObject.Settings(Key).Text, MainSettObject.Settings(Key).EditEnable)
            Case "CustScreen"
                Text = Decode_CustomScreen(Key, MainSettObject)

            Case "MaxDem1" : Text = Decode_MaxDemands_1(Reg(1).New_ValueHex)

            Case "MaxDem7" : Text = Decode_MaxDemands_7(Reg(1).New_ValueDec, Reg(2).New_ValueDec)

            Case "XPORT"
                Text = xb_Deklaracije.ResLang.GetString("Res31_Comm_XPORT")
            Case "PushPeriod" : Text = Decode_PushPeriode(Reg(1).New_ValueDec, Reg(2).New_ValueHex, MainSettObject.Settings(Key).Action1_Flag)
            Case "PushDelay" : Text = Decode_PushDelay(Reg(1).New_ValueDec)
            Case "MemoryRec" : Text = Decode_MemoryRecords(Key, MainSettObject)
            Case "Password" : Text = Decode_Password(MainSettObject.Settings(Key).PasswordLevel, MainSettObject.Info.PasswordLevel, Reg(1).New_Value)
            Case "MemSize" : Text = Decode_MemorySize(Reg(1).New_ValueDec)
            Case "MemSizeQ" : Text = Decode_MemorySizeQ(Key, MainSettObject)
            Case "MemDiv1" : Text = Decode_MemoryDivision1(Key, MainSettObject)
            Case "MemDiv7" : Text = Decode_MemoryDivision7(Key, MainSettObject)
            Case "TariffTable" : Text = Decode_TarifClockTable(Key, MainSettObject)
            Case "AnOut_BP" : Text = Decode_AnalogOutputBreakPoints(Key, MainSettObject)
            Case "AnOut_4X" : Text = Decode_AnalogOutputBreakPoints_4x(Key, MainSettObject)

            Case "AnInput"
                Text = Decode_AnalogueInput(Key, MainSettObject)
                '---------------
            Case "Alarms"

                Text = Decode_Alarms(Key, MainSettObject, Nothing)
            Case "AlarMIQ" : Text = Decode_Alarms_MIQ(Key, MainSettObject)
                '---------------
            Case "AlarmSignal"
                Text = Decode_AlarmOutputSignal(Reg(1).New_ValueDec, Reg(2).New_ValueDec)
                '------------------
            Case "EnCounter1"
                Text = Decode_EnergyCounters1(Key, Reg(1).New_ValueDec)

            Case "EnCounter7"
                Text = Decode_EnergyCounters7(Key, MainSettObject)

            Case "NumOfPulses" : Text = Decode_NoOfPulses(Key, MainSettObject)
            Case "AnPointer"
                Text = Decode_AnaloguePointer(Key, MainSettObject)

            Case "Q_Limit"
                Text = Decode_Q_Limit(Reg(1).New_ValueDec, Reg(2).New_ValueDec)
            Case "Q_Quality"
                Text = Decode_Q_RequiredQuality(Reg(1).New_ValueDec, Reg(2).New_ValueDec, MainSettObject.Settings(Key).Action1_Flag)
            Case "LogicInput"
                Text = Decode_LogicInput(Reg(1).New_ValueDec, Reg(2).New_ValueDec)

            Case "CombTrig"
                Text = Decode_CombinedTrigger(Reg(1).New_ValueDec, Reg(2).New_ValueDec, Reg(3).New_ValueDec)

            Case "CopySett"
                Text = Decode_CopyFromSetting(Reg(1).New_ValueDec, MainSettObject.Settings(Key).Action1_Flag, MainSettObject)

            ' The resource name is built from the setting's Max, the key and its Min; for example
            ' Max 40, Key "X" and Min 2 look up "Res40_X_2".
            Case "ResX"
                'Res preko Min Max
                Text = xb_Deklaracije.ResLang.GetString("Res" & MainSettObject.Settings(Key).Max & "_" & Key & "_" & MainSettObject.Settings(Key).Min)


            Case Else

                ' InStr returns a position, and any non-zero position counts as True. The two
                ' checks are independent, so if DecodeText contained both prefixes the "ccb_"
                ' result would be the one kept.
                If InStr(DecodeText, "cbx_") Then
                    Text = Decode_ComboSetting(Key, MainSettObject)
                End If

                If InStr(DecodeText, "ccb_") Then
                    Text = Decode_CheckedComboSetting(MainSettObject.Settings(Key).DecodeText, Reg(1).New_ValueDec, Reg(1).New_ValueHex)
                End If

        End Select

        ' Text also stays in the public field; when no case assigns it, the value left from an
        ' earlier call is returned.
        Return Text
    End Function

End Class
