''' <summary>
''' Converts device register contents to display text for settings and measurements, and converts
''' edited text back into register values. Most settings decoders read a register's New_ValueDec or
''' New_ValueHex from ObjMainSettings.Settings(key).Reg(n), pick labels from MySMA.ComboSettings and
''' localized text from ResLang, and return one display string. The encoders either return the
''' register text or write New_ValueHex straight into the same register objects. Small helpers such
''' as Decode_Bit, Decode_SignedInteger, DecodeHex and DecodeT1 do the bit, sign and hex work for
''' the larger decoders, and the DecodeMeas_ functions apply them to live measurement words. Some
''' decoders change the settings object as they read it (analogue input tables, Download and
''' EditEnable flags), and DecodeMeas_AlarmResetDT keeps its last result in module state between
''' calls.
''' </summary>
Module DecodeSettMeas
    ''' <summary>
    ''' Shared by every call of DecodeMeas_AlarmResetDT, whatever device or alarm it serves, so the
    ''' one-minute smoothing always compares against the text that was returned most recently.
    ''' </summary>
    Private LastAlarmResetText As String
#Region "DecodeSettings"
#Region "Common"

    ''' <summary>
    ''' Picks the conversion from the setting's DecodeText; Value is the register as decimal text.
    ''' MinMax makes the zero sentinels return a plain 0 instead of display words, so a caller can
    ''' still treat the result as a number. Numeric results are turned into String on return.
    ''' </summary>
    Public Function DeCodeSimpleSettings(ByVal Value As String, ByVal Key As String, ByVal MainSettObject As ObjMainSettings, ByVal MinMax As Boolean) As String
        Select Case MainSettObject.Settings(Key).DecodeText

            Case "Text"
                ' NUL padding is removed before trimming, so a fixed-length text register padded
                ' with zero characters shows only its real characters before the code page
                ' conversion.
                Return Unicode2CodePage(Trim(Value.Replace(Chr(0), "")))

            Case "Reg"
                Return Value


            ' Zero means unset: with MinMax it gives 0, otherwise an empty display.
            ' CodeSimpleSettings maps the empty text back to 0.
            Case "Reg_Null0"
                If CDbl(Value) <> 0 Then
                    Return Value
                Else
                    If MinMax Then
                        Return 0
                    Else
                        Return ""
                    End If
                End If

            ' Register 12 displays as 120; CodeSimpleSettings divides by 10 to get back to the
            ' register.
            Case "Reg*10"
                Return CDbl(Value) * 10

            ' Multiplies by 10080 (60*24*7), so register 2 displays as 20160; the encoder divides
            ' by the same product.
            Case "Reg*W2m"
                Return CDbl(Value) * 60 * 24 * 7

            Case "Reg/10"
                Return CDbl(Value) / 10

            Case "Reg/100"
                Return CDbl(Value) / 100

            ' Hundredths with a zero sentinel: 250 displays as 2.5, while 0 shows the localized
            ' disabled word unless MinMax is set.
            Case "Reg/100_Dis"
                If CDbl(Value) <> 0 Then
                    Return CDbl(Value) / 100
                Else
                    If MinMax Then
                        Return 0
                    Else
                        Return ResLang.GetString("Res25_Disabled")
                    End If
                End If

            ' Same zero sentinel as Reg_Null0, but it shows the no-recording word; the encoder
            ' matches that exact word to get back to 0.
            Case "Reg_NoRec"
                If CDbl(Value) <> 0 Then
                    Return Value
                Else
                    If MinMax Then
                        Return 0
                    Else
                        Return ResLang.GetString("Res32_NoRecording")
                    End If
                End If

            Case "Reg/1000"
                Return CDbl(Value) / 1000

            ' Reads the register as a 16-bit two's-complement value, so 65535 becomes -1 and 32768
            ' becomes -32768.
            Case "SigInt"
                Return CInt(Decode_SignedInteger(CInt(Value)))

            ' Signed hundredths: 65436 becomes -100 and then -1.
            Case "SigInt/100"
                Return Decode_SignedInteger(CInt(Value)) / 100


            Case "SynVolt4"
                ' Register 3277 gives 6.25. The result is rounded to the setting's DecMest
                ' decimals by Fmt.
                Return (Fmt(CDbl(Value) * 6.25 / 3277, MainSettObject.Settings(Key).DecMest))

            Case "StartCurr4"
                ' Register 16384 gives 100 (16384*200/32768), formatted with the setting's
                ' DecMest.
                Return Fmt(CDbl(Value) * 200 / 32768, MainSettObject.Settings(Key).DecMest)

            Case "StartCurrent"
                ' Scales by Proc100.A_Calib/500, so register 500 returns A_Calib itself.
                Return (CDbl(Value) * CDbl(MainSettObject.Proc100.A_Calib) / 500)

            Case "RangeUsed"
                ' The register holds hundredths. 5000 becomes 50 before Proc100.GetProc2Value
                ' converts it with the setting's Action1_Flag.
                Return CStr(MainSettObject.Proc100.GetProc2Value(0, CDbl(Value) / 100, MainSettObject.Settings(Key).Action1_Flag, 0, True))

            Case "CT_Rate"
                ' Scales by a tenth of the I_A_Calib setting's register 1, so this key depends on
                ' that setting being loaded first.
                Return (CDbl(Value) * CDbl(MainSettObject.Settings("I_A_Calib").Reg("1").New_ValueDec) / 10)

            ' An unknown DecodeText comes back as the literal text "Error" and is not raised as an
            ' exception.
            Case Else
                Return "Error"
        End Select

    End Function


    ''' <summary>
    ''' Inverse of DeCodeSimpleSettings: turns edited display text back into register decimal text
    ''' under the same DecodeText, so the pair must stay in step for every mode that can be edited.
    ''' The ExpInt modes appear only here; DeCodeSimpleSettings returns "Error" for them.
    ''' </summary>
    Public Function CodeSimpleSettings(ByVal newValue As String, ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Select Case MainSettObject.Settings(Key).DecodeText
            Case "Text"
                ' Reverses the code page conversion only; the NUL padding removed on decode is not
                ' put back here.
                Return CodePage2Unicode(newValue)

            Case "Reg"
                Return newValue

            Case "Reg*10"
                ' Inverse of Reg*10: a display value of 120 writes 12. Fractions are kept in the
                ' text as they are.
                Return CStr(CDbl(newValue) / 10)

            Case "Reg*W2m"
                Return CStr(CDbl(newValue) / (60 * 24 * 7))

            Case "Reg/10"
                Return CStr(CDbl(newValue) * 10)

            Case "Reg/100"
                Return CStr(CDbl(newValue) * 100)

            Case "Reg/100_Dis"
                ' Compares against the current ResLang text, so the disabled word must be in the
                ' same language that the decoder used to produce it.
                If newValue = ResLang.GetString("Res25_Disabled") Then
                    Return 0
                Else
                    Return CStr(CDbl(newValue) * 100)
                End If

            Case "Reg_NoRec"
                ' The localized no-recording word goes back to 0; any other text is passed on as
                ' the number itself.
                If newValue = ResLang.GetString("Res32_NoRecording") Then
                    Return 0
                Else
                    Return newValue
                End If

            Case "Reg_Null0"
                ' An empty entry is the display form of zero and goes back to 0.
                If newValue = "" Then
                    Return 0
                Else
                    Return newValue
                End If

            Case "Reg/1000"
                Return CStr(CDbl(newValue) * 1000)

            Case "SigInt"
                ' The signed text is passed through unchanged and is not moved into the 0..65535
                ' range here.
                Return newValue

            Case "SigInt/100"
                Return CStr(CDbl(newValue) * 100)

            Case "ExpInt"
                ' Packed by Code_ExponentInteger. The /10 and /1000 variants scale first, so 1.5
                ' in ExpInt/1000 becomes 1500 before packing.
                Return Code_ExponentInteger(CDbl(newValue))

            Case "ExpInt/10"
                Return Code_ExponentInteger(CDbl(newValue) * 10)

            Case "ExpInt/1000"
                Return Code_ExponentInteger(CDbl(newValue) * 1000)

            Case "SynVolt4"
                ' Int truncates: 6.25 gives exactly 3277, while 1 gives Int(524.32) = 524.
                Return CStr(Int(CDbl(newValue) * 3277 / 6.25))

            Case "StartCurr4"
                ' 100 gives Int(16384) = 16384, the reverse of the StartCurr4 decode.
                Return CStr(Int(CDbl(newValue) * 32768 / 200))

            Case "StartCurrent"
                ' Reverse of the StartCurrent decode: multiplies by 500 and divides by the same
                ' Proc100.A_Calib.
                Return (CDbl(newValue) * 500 / CDbl(MainSettObject.Proc100.A_Calib))

            Case "RangeUsed"
                ' The value is multiplied by 100 before GetValue2Proc, which mirrors the /100 in
                ' the RangeUsed decode.
                Return CStr(MainSettObject.Proc100.GetValue2Proc(0, CDbl(newValue) * 100, MainSettObject.Settings(Key).Action1_Flag))

            Case "CT_Rate"
                ' Uses the same I_A_Calib/10 factor as the CT_Rate decode, passed to Deli together
                ' with the entered text.
                Return Deli(newValue, (CDbl(MainSettObject.Settings("I_A_Calib").Reg("1").New_ValueDec) / 10))

            Case Else
                Return "Error"
        End Select

    End Function


#End Region

#Region "Decode Hex <-> Dec"

    ''' <summary>
    ''' Builds a 16-bit value from the first two characters, with the first character as the high
    ''' byte; character codes 1 and 44 give 300.
    ''' </summary>
    Public Function DecodeT1(ByVal Value As String) As Integer
        If Value = "" Then Value = 0
        Return (AscW(Value.Substring(0, 1)) * 256 + AscW(Value.Substring(1, 1)))
    End Function
    ''' <summary>
    ''' Byte overload for the same big-endian word. It reads Bytes(Start) and Bytes(Start+1), so
    ''' Start+1 must be inside the array, and Start as a Byte limits offsets to 255.
    ''' </summary>
    Public Function DecodeT1(Bytes As Byte(), Start As Byte) As Integer
        Return (Bytes(Start) * 256 + Bytes(Start + 1))
    End Function

    ''' <summary>
    ''' Inverse of DecodeT1: 300 gives ChrW(1) followed by ChrW(44). Only the low 16 bits of Value
    ''' survive.
    ''' </summary>
    Public Function CodeT1(ByVal Value As Integer) As String
        Return (ChrW((Value And &HFF00) \ 256 And &HFF) + ChrW(Value And &HFF))
    End Function


    ''' <summary>
    ''' In "Str" mode each two hex digits become the character with that code, and the joined result
    ''' is trimmed. In every other mode the whole string is read as a hex number, so "00FF" gives
    ''' 255, and an empty input gives 0.
    ''' </summary>
    Public Function DecodeHex(ByVal ValueHex As String, ByVal DataType As String) As String
        Dim i As Short
        Dim v1 As String
        Dim Value As String = ""
        If DataType = "Str" Then
            For i = 1 To ValueHex.Length / 2
                v1 = Microsoft.VisualBasic.Left(ValueHex, 2)
                ValueHex = Microsoft.VisualBasic.Right(ValueHex, ValueHex.Length - 2)
                Value = Value + (ChrW(CInt("&H" + v1)))
            Next
            Return Trim(Value)
        Else
            If ValueHex = "" Then Return 0
            Return CLng("&H" + ValueHex)
        End If
    End Function


    ''' <summary>
    ''' NoBytes is the count of hex digits kept, not bytes: "300" with 4 gives "012C". Padding is at
    ''' most ten zeros. In "Str" mode each character becomes two hex digits, and Right(...,2) drops
    ''' any higher digits of a character code above FF.
    ''' </summary>
    Public Function CodeHex(ByVal Value As String, ByVal NoBytes As Byte, Optional ByVal DataType As String = "") As String
        Dim i As Integer
        Dim Value1 As String = ""
        If DataType = "Str" Then
            For i = 1 To Len(Value)
                Value1 = Value1 + (Right("0" + Hex(AscW(Mid(Value, i, 1))), 2))
            Next
            Return Value1
        Else
            Return (Right("0000000000" + Hex(Val(Value)), NoBytes))
        End If
    End Function


    ''' <summary>
    ''' Reads a 16-bit unsigned register as two's complement: up to 32767 stays the same, while
    ''' 40000 becomes -25536. The Short result cannot hold inputs above 65535.
    ''' </summary>
    Public Function Decode_SignedInteger(ByVal ValueDec As Integer) As Short
        If ValueDec <= 32767 Then
            Return ValueDec
        Else
            Return (ValueDec - 65536)
        End If
    End Function

    ''' <summary>
    ''' Takes characters 1-2 as the high word and 3-4 as the low word, each through DecodeT1. The
    ''' words are padded to four hex digits each and joined, so words 1 and 2 give "00010002" =
    ''' 65538.
    ''' </summary>
    Public Function DecodeT3(ByVal Value As String) As Long
        Dim s1 As String
        Dim s2 As String
        s1 = Hex(DecodeT1(Left(Value, 2)))
        s2 = Hex(DecodeT1(Right(Value, 2)))
        Value = s1.PadLeft(4, "0") + s2.PadLeft(4, "0")
        Return CLng("&H" + Value)
    End Function
    Public Function DecodeT3_Signed(ByVal Value As String) As Long
        Dim s1 As String
        Dim s2 As String
        s1 = Hex(DecodeT1(Left(Value, 2)))
        s2 = Hex(DecodeT1(Right(Value, 2)))
        Value = s1.PadLeft(4, "0") + s2.PadLeft(4, "0")
        ' Convert.ToInt32 with base 16 reads the eight digits as two's complement, so "FFFFFFFF"
        ' gives -1 where DecodeT3 would give 4294967295.
        Return Convert.ToInt32(Value, 16)
    End Function

    ''' <summary>
    ''' Same as DecodeT3 but with the word order swapped (characters 3-4 are the high word): words 1
    ''' and 2 give "00020001" = 131073.
    ''' </summary>
    Public Function DecodeLong32(ByVal Value As String) As Long
        Dim s1 As String
        Dim s2 As String
        s1 = Hex(DecodeT1(Left(Value, 2)))
        s2 = Hex(DecodeT1(Right(Value, 2)))
        Value = s2.PadLeft(4, "0") + s1.PadLeft(4, "0")
        Return CLng("&H" + Value)
    End Function


#End Region

#Region "Decimal Number"

    ''' <summary>
    ''' Reads the hex register as signed; a negative value shows "-.--". Otherwise it applies
    ''' FixExponent and uses its magnitude as the number of decimals: "00FA" with -2 gives 250*10^-2
    ''' formatted as 2.50.
    ''' </summary>
    Public Function Decode_Flicker(ByVal ValueHex As String, ByVal FixExponent As Short) As String
        Dim DecMest As Byte
        Dim Value As Short

        DecMest = Math.Abs(FixExponent)
        Value = Decode_SignedInteger(CInt("&H" + ValueHex))
        If Value < 0 Then Return "-.--"

        Return Fmt(Value * 10 ^ FixExponent, DecMest)
    End Function

    ''' <summary>
    ''' Bits 0-13 hold the mantissa and bits 14-15 a power of ten: "703A" (28730) splits into 12346
    ''' and 1, giving 123460. Any conversion failure returns 0.
    ''' </summary>
    Public Function Decode_ExponentInteger(ByVal ValueHex As String) As Double
        Dim Value As Integer
        Dim Exp As Short

        Try
            Value = Decode_Bit(ValueHex, 0, 13)
            Exp = Decode_Bit(ValueHex, 14, 15)
            Return Value * 10 ^ Exp

        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Multiplying by 100 while lowering the exponent by 2 keeps the same magnitude but gives
    ''' AutoPredpona a larger mantissa. Failures return an empty string.
    ''' </summary>
    Public Function Decode_ExponentInteger_1(ByVal ValueHex As String) As String
        Dim Value As Integer
        Dim Exp As Short
        Dim ValueD As Double

        Try
            Value = Decode_Bit(ValueHex, 0, 13)
            Exp = Decode_Bit(ValueHex, 14, 15)
            ValueD = Value * 100
            Exp = Exp - 2
            Return AutoPredpona(ValueD, Exp, "", "", "", 0)

        Catch ex As Exception
            Return ""
        End Try


    End Function
    ''' <summary>
    ''' Computes the magnitude as mantissa*10^(Exp-3): "703A" gives 12346*10^-2 = 123.46, which goes
    ''' to AutoPredpona with 33 as its exponent argument. Failures return "".
    ''' </summary>
    Public Function Decode_ExponentInteger_2(ByVal ValueHex As String) As String
        Dim Value As Integer
        Dim Exp As Short
        Dim ValueD As Double

        Try
            Value = Decode_Bit(ValueHex, 0, 13)
            Exp = Decode_Bit(ValueHex, 14, 15)
            ValueD = Value * (10 ^ (Exp - 3))
            Return AutoPredpona(ValueD, 33, "", "", "", 0)

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Inverse of Decode_ExponentInteger. It divides by 10 until the mantissa is at most 15999,
    ''' which fits the 14 mantissa bits, then adds Exp*16384 into bits 14-15: 123456 becomes 12345.6
    ''' with Exp 1, rounds to 12346, and gives 28730. Adding 0.4999 and truncating rounds an exact
    ''' .5 down. Only Exp 0-3 fit the two exponent bits on decode.
    ''' </summary>
    Public Function Code_ExponentInteger(ByVal Value As Double) As String
        Dim Exp As Integer
        Exp = 0
        Do While Value > 15999
            Value = Value / 10
            Exp = Exp + 1
        Loop
        Return (Int(((Value) + 0.4999)) + Exp * 16384)
    End Function

    ''' <summary>
    ''' Extracts bits StartBit..EndBit as an unsigned number. A reversed range is swapped first, and
    ''' an empty input counts as "00". For "00C8" (200), bits 6-7 give mask 192, 200 And 192 = 192,
    ''' and 192/64 = 3.
    ''' </summary>
    Public Function Decode_Bit(ByVal ValueHex As String, ByVal StartBit As Short, ByVal EndBit As Short) As Short
        Dim Mask As Long
        Dim i As Short

        If StartBit > EndBit Then
            i = StartBit
            StartBit = EndBit
            EndBit = i
        End If

        For i = StartBit To EndBit
            Mask = Mask + 2 ^ i
        Next

        If ValueHex = "" Then ValueHex = "00"
        ' The masked value is always a multiple of 2^StartBit, so this division is exact before it
        ' is narrowed to Short.
        Return (CLng("&H" + ValueHex) And Mask) / 2 ^ StartBit
    End Function


#End Region

#Region "Combo Settings"

    ''' <summary>
    ''' Shows a drop-down setting as text. Register 1's decimal value is the key into the combo list
    ''' named by the setting's DecodeText. For Cfg_IO settings, the text of a companion setting may
    ''' be appended.
    ''' </summary>
    Public Function Decode_ComboSetting(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim ValueHex As String

        ValueHex = MainSettObject.Settings(Key).Reg("1").New_ValueDec

        ' Values with no entry in the combo list yield an empty string rather than an error.
        If Not MySMA.ComboSettings(MainSettObject.Settings(Key).DecodeText).ContainsKey(ValueHex) Then Return ""

        Decode_ComboSetting = MySMA.ComboSettings(MainSettObject.Settings(Key).DecodeText).Item(ValueHex).Text

        'For Combine with Free Settings
        If MainSettObject.Settings(Key).Action1 = "Cfg_IO" And Not MainSettObject.Settings(Key).Action2 = "" Then

            'add settings(action2)
            Dim AddSetting As String = ""
            ' The companion setting is named by Action2; if it does not exist, nothing is
            ' appended.
            If MainSettObject.Settings.ContainsKey(MainSettObject.Settings(Key).Action2) Then
                AddSetting = " " & MainSettObject.Settings(MainSettObject.Settings(Key).Action2).Text
            End If
            ' When ShowDigitalRange is off, the companion text is dropped even when the setting
            ' was found.
            If Not MyApp.OMcustom.ShowDigitalRange Then AddSetting = ""

            ' AddToCombo decides from Action2_Flag and the numeric value whether this choice gets
            ' the companion text, so the register must hold an integer.
            If AddToCombo(MainSettObject.Settings(Key).Action2_Flag, CInt(ValueHex)) Then
                Decode_ComboSetting = Decode_ComboSetting & AddSetting
            End If
        End If

    End Function

    ''' <summary>
    ''' Lists the labels of every bit set in ValueHex. Each combo item's Key is a bit number, and
    ''' ValueDec is used only for the zero test.
    ''' </summary>
    Public Function Decode_CheckedComboSetting(ByVal KeyCCB As String, ByVal ValueDec As Integer, ByVal ValueHex As String) As String
        Dim KeySCB As String
        Dim Text As String
        Dim TextL As String

        Dim sctComboItem As Dictionary(Of String, ComboItem)

        ' The "ccb_" prefix is swapped for "cbx_" to find the matching combo list, so a key such
        ' as "ccb_RecPar1" reads "cbx_RecPar1".
        KeySCB = "cbx_" & Right(KeyCCB, KeyCCB.Length - 4)

        ' With no bits set the result is "-", except for the two PushLnk keys, which show their
        ' own localized no-link text.
        If ValueDec = 0 Then
            If KeySCB = "cbx_PushLnk1" Or KeySCB = "cbx_PushLnk2" Then Return ResLang.GetString("Res90_134_PushLnk_00")

            Return "-"
        End If

        Decode_CheckedComboSetting = ""
        Text = ""
        TextL = ""

        sctComboItem = New Dictionary(Of String, ComboItem)
        ' A list with a "#" suffix takes priority over the plain list of the same name.
        If MySMA.ComboSettings.Contains(KeySCB & "#") Then
            sctComboItem = MySMA.ComboSettings(KeySCB & "#")
        Else
            sctComboItem = MySMA.ComboSettings(KeySCB)
        End If

        ' The pattern matches exactly one character after "ccb_RecPar". These keys split their
        ' labels into two groups at bit 12.
        If KeyCCB Like "ccb_RecPar?" Then

            For Each pp As KeyValuePair(Of String, ComboItem) In sctComboItem
                Dim bitNo As Short = pp.Value.Key
                ' Negative keys mark list entries that are not bits, so they are never tested.
                If bitNo < 0 Then Continue For
                If Decode_Bit(ValueHex, bitNo, bitNo) = 0 Then Continue For
                If bitNo < 12 Then Text += pp.Value.Text & ", " 'High 12 bits
                If bitNo >= 12 Then TextL += pp.Value.Text & ", " 'Low 01-11-21-31
            Next

            ' With both groups set, "A, B, " and "C, " become "A, B - C, ". With only the first
            ' group, "A, B" gets a ", " that the final trim removes again. With only bits 12 and
            ' up, the second group is used alone.
            If Text <> "" Then
                Decode_CheckedComboSetting = Left(Text, Text.Length - 2)
                If TextL <> "" Then
                    Decode_CheckedComboSetting &= " - " & TextL
                Else
                    Decode_CheckedComboSetting &= ", "
                End If
            Else
                Decode_CheckedComboSetting = TextL
            End If
        Else

            For Each pp As KeyValuePair(Of String, ComboItem) In sctComboItem
                Dim bitNo As Short = pp.Value.Key
                If bitNo < 0 Then Continue For
                If Decode_Bit(ValueHex, bitNo, bitNo) = 0 Then Continue For
                Decode_CheckedComboSetting &= pp.Value.Text & ", "
            Next

        End If
        ' Removes the trailing ", " that every appended label leaves, so "A, B, " ends as "A, B";
        ' an empty result stays empty.
        If Decode_CheckedComboSetting <> "" Then Decode_CheckedComboSetting = Left(Decode_CheckedComboSetting, Decode_CheckedComboSetting.Length - 2)

    End Function

#End Region

#Region "Numb Fom Combo"

#End Region

#Region "Firmware&Checksum Ver"

    ''' <summary>
    ''' Splits a version number into hundreds and a two-digit remainder: 1234 gives "12.34" and 5
    ''' gives "0.05". Zero gives an empty string.
    ''' </summary>
    Public Function Decode_SoftVer(ByVal ValueDec As String) As String
        Dim LeftValue, RightValue As String

        If ValueDec = 0 Then Return ""

        LeftValue = CStr(CLng(ValueDec) \ 100)
        RightValue = Format(CDbl(ValueDec) Mod 100, "00")

        Return LeftValue & "." & RightValue

    End Function
    ''' <summary>
    ''' One-decimal variant: 123 gives "12.3". Zero gives an empty string.
    ''' </summary>
    Public Function Decode_SoftVerComm(ByVal ValueDec As String) As String
        Dim LeftValue, RightValue As String

        If ValueDec = 0 Then Return ""

        LeftValue = CStr(CLng(ValueDec) \ 10)
        RightValue = Format(CDbl(ValueDec) Mod 10, "0")

        Return LeftValue & "." & RightValue

    End Function


    ''' <summary>
    ''' A zero checksum is shown as blank; any other value is shown as it is.
    ''' </summary>
    Public Function Decode_CheckSum(ByVal ValueDec As String) As String
        If ValueDec = 0 Then Return ""

        Return ValueDec
    End Function

#End Region

#Region "Date&TimeSettings"

    Public Function Decode_DateTime(ByVal ValueHex1 As String, ByVal ValueHex2 As String, ByVal ValueHex3 As String, ByVal ValueHex4 As String) As String

        ' Register 4 carries the sentinels written by Code_DateTime: "0000" means keep the device
        ' time and "FFFF" means use the PC clock. It is checked before any date decoding.
        If ValueHex4 = "0000" Then
            Return ResLang.GetString("Res50_DateTime_NotChange")
        End If

        If ValueHex4 = "FFFF" Then
            Return ResLang.GetString("Res50_DateTime_UsePC")
        End If

        ' The date comes from registers 3 and 4 and the time from registers 1 and 2.
        Return Decode_DateT10(ValueHex3, ValueHex4) & " " & Decode_TimeT9(ValueHex1, ValueHex2)

    End Function
    ''' <summary>
    ''' Memory variant with no sentinels: the joined text must pass IsDate or the localized unknown
    ''' word is returned, so an empty date part from Decode_DateT10 ends up as unknown.
    ''' </summary>
    Public Function Decode_DateTime_Memory(ByVal ValueHex1 As String, ByVal ValueHex2 As String, ByVal ValueHex3 As String, ByVal ValueHex4 As String) As String
        Dim ValueString As String

        ValueString = Decode_DateT10(ValueHex3, ValueHex4) & " " & Decode_TimeT9(ValueHex1, ValueHex2)

        If IsDate(ValueString) Then
            Return ValueString
        Else
            Return ResLang.GetString("Res25_Unknown")
        End If
    End Function

    ''' <summary>
    ''' Reads an eight-digit field with characters 5-6 as day and 7-8 as month in the current year,
    ''' then shows characters 3-4 before the colon and 1-2 after it. Any failure gives "".
    ''' </summary>
    Public Function Decode_DateTimeShort(ByVal ValueHex As String) As String
        Try
            Return DateSerial(Year(Now), Val(Mid(ValueHex, 7, 2)), Val(Mid(ValueHex, 5, 2))).ToString("d. MMM, ") & Mid(ValueHex, 3, 2) & ":" & Mid(ValueHex, 1, 2)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes the time as decimal digits inside hex fields: register 1 "00ss", register 2 "mmhh",
    ''' register 3 "ddMM", and register 4 the year as decimal text. So 09:05:30 on day 25 of month 3
    ''' gives "0030", "0509" and "2503".
    ''' </summary>
    Public Sub Code_DateTime(ByVal MainSettObject As ObjMainSettings, ByVal SettKey As String, ByVal Datum As Date, ByVal NotChange As Boolean, ByVal SinchronizePC As Boolean)

        MainSettObject.Settings(SettKey).Reg("1").New_ValueHex = "00" & Format(Second(Datum), "00")
        MainSettObject.Settings(SettKey).Reg("2").New_ValueHex = Format(Minute(Datum), "00") & Format(Hour(Datum), "00")
        MainSettObject.Settings(SettKey).Reg("3").New_ValueHex = Format(DateAndTime.Day(Datum), "00") & Format(Month(Datum), "00")
        MainSettObject.Settings(SettKey).Reg("4").New_ValueDec = CStr(Year(Datum))

        ' Register 4 is overwritten through New_ValueHex here, although the normal path above set
        ' its decimal value.
        If NotChange = True Then
            MainSettObject.Settings(SettKey).Reg("1").New_ValueHex = "0000"
            MainSettObject.Settings(SettKey).Reg("2").New_ValueHex = "0000"
            MainSettObject.Settings(SettKey).Reg("3").New_ValueHex = "0000"
            MainSettObject.Settings(SettKey).Reg("4").New_ValueHex = "0000"
        End If

        ' This runs after the NotChange block, so when both flags are true the "FFFF" sentinel
        ' wins.
        If SinchronizePC Then
            MainSettObject.Settings(SettKey).Reg("1").New_ValueHex = "FFFF"
            MainSettObject.Settings(SettKey).Reg("2").New_ValueHex = "FFFF"
            MainSettObject.Settings(SettKey).Reg("3").New_ValueHex = "FFFF"
            MainSettObject.Settings(SettKey).Reg("4").New_ValueHex = "FFFF"
        End If
    End Sub

    ''' <summary>
    ''' ValueHex1 is "ddMM" read as decimal digits and ValueHex2 is the year in hex. An empty or "0"
    ''' part gives "", and a year outside 1900-2100 is replaced by 2000.
    ''' </summary>
    Public Function Decode_DateT10(ByVal ValueHex1 As String, ByVal ValueHex2 As String) As String
        Dim Leto As Integer

        Try
            If ValueHex1 = "" Or ValueHex1 = "0" Or ValueHex2 = "" Or ValueHex2 = "0" Then Return ""

            Leto = DecodeHex(ValueHex2, "Int")
            If Leto < 1900 Or Leto > 2100 Then Leto = 2000

            ' DateSerial carries an out-of-range day or month into the next month or year, so day
            ' 32 of month 1 shows as day 1 of month 2 instead of failing.
            Decode_DateT10 = DateSerial(Leto, CInt(Right(ValueHex1, 2)), CInt(Left(ValueHex1, 2)))

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Inverse of Decode_DateT10: day and month as two decimal digits each, then the year as four
    ''' hex digits from CodeHex, giving one eight-character value for the register pair.
    ''' </summary>
    Public Function Code_DateT10(ByVal Leto As Short, ByVal Mesec As Byte, ByVal Dan As Byte) As String

        Try
            Code_DateT10 = Format(Dan, "00") & Format(Mesec, "00") & CodeHex(CStr(Leto), 4, "")

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' "ddMM" shown with the "M" month-day pattern in the current year. "0000" means unset and
    ''' shows "-".
    ''' </summary>
    Public Function Decode_DateT10A(ByVal ValueHex As String) As String
        Try
            If ValueHex = "0000" Then Return "-"

            Return Format(DateSerial(Year(Now), CInt(Right(ValueHex, 2)), CInt(Left(ValueHex, 2))), "M")

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' ValueHex2 is "mmhh" (right two digits are hours, left two are minutes) and the right two
    ''' digits of ValueHex1 are seconds. Parse failures return 12:00:00.
    ''' </summary>
    Public Function Decode_TimeT9(ByVal ValueHex1 As String, ByVal ValueHex2 As String) As Date
        Try
            Return (TimeSerial(CInt(Right(ValueHex2, 2)), CInt(Left(ValueHex2, 2)), CInt(Right(ValueHex1, 2))))
        Catch ex As Exception
            Return TimeSerial(12, 0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Produces "00ss" followed by "mmhh", eight characters covering the two registers that
    ''' Decode_TimeT9 reads.
    ''' </summary>
    Public Function Code_TimeT9(ByVal Ura As Byte, ByVal Minuta As Byte, ByVal Sekunda As Byte) As String

        Try
            Code_TimeT9 = "00" & Format(Sekunda, "00") & Format(Minuta, "00") & Format(Ura, "00")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Despite the variable names, the left two digits are minutes as written by Code_TimeT9A, and
    ''' the output puts the right two first: "3008" shows as "08:30".
    ''' </summary>
    Public Function Decode_TimeT9A(ByVal ValueHex As String) As String
        Dim hr, min As Integer

        Try
            hr = CInt(Left(ValueHex, 2))
            min = CInt(Right(ValueHex, 2))

            Decode_TimeT9A = Format(min, "00") & ":" & Format(hr, "00")

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Minutes first, then hours: 8:30 gives "3008".
    ''' </summary>
    Public Function Code_TimeT9A(ByVal Ura As Byte, ByVal Minuta As Byte) As String
        Try
            Code_TimeT9A = Format(Minuta, "00") & Format(Ura, "00")
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region "MaxDemands"

    ''' <summary>
    ''' The right byte is the count and the left byte is the type. A zero count means disabled.
    ''' Types 0 and 1 use their own list entry; any other type shows entry 2 followed by the type
    ''' number, so "020F" gives entry 2 with ": 2" and then ", 15".
    ''' </summary>
    Public Function Decode_MaxDemands_1(ByVal ValueHex As String) As String
        Dim MaxDemands As Short
        Dim typeMD As Short

        MaxDemands = "&H" & Right(ValueHex, 2)
        typeMD = "&H" & Left(ValueHex, 2)

        If MaxDemands = 0 Then Return ResLang.GetString("Res25_Disabled")

        Select Case typeMD
            Case 0, 1
                Decode_MaxDemands_1 = MySMA.ComboSettings.Item("cbx_MaxDem").Item(typeMD).Text
            Case Else
                Decode_MaxDemands_1 = MySMA.ComboSettings.Item("cbx_MaxDem").Item(2).Text & ": " & typeMD
        End Select
        Decode_MaxDemands_1 &= ", " & MaxDemands & " " & ResLang.GetString("Res12_Time_06")
    End Function

    ''' <summary>
    ''' Same layout as Decode_MaxDemands_1, but the count and type come from two separate decimal
    ''' registers.
    ''' </summary>
    Public Function Decode_MaxDemands_7(ByVal Reg1 As String, ByVal Reg2 As String) As String
        Dim MaxDemands As Short
        Dim typeMD As Short

        MaxDemands = Val(Reg1)
        typeMD = Val(Reg2)

        If MaxDemands = 0 Then Return ResLang.GetString("Res25_Disabled")

        Select Case typeMD
            Case 0, 1
                Decode_MaxDemands_7 = MySMA.ComboSettings.Item("cbx_MaxDem").Item(typeMD).Text
            Case Else
                Decode_MaxDemands_7 = MySMA.ComboSettings.Item("cbx_MaxDem").Item(2).Text & ": " & typeMD
        End Select
        Decode_MaxDemands_7 &= ", " & MaxDemands & " " & ResLang.GetString("Res12_Time_06")
    End Function

#End Region

#Region "Comunication"

    ''' <summary>
    ''' Register 2 supplies the address shown after "#". Register 1 packs the bit rate in bits 0-2,
    ''' the stop bit in bit 3, parity in bits 4-5 and data bits in bit 6; each field is an index
    ''' into its combo list.
    ''' </summary>
    Public Function Decode_Communication1(ByVal Regs As objRegisterDecode) As String
        Dim BitRate As Byte
        Dim StopBit As Byte
        Dim Parity As Byte
        Dim DataBits As Byte
        Dim Text As String

        Text = "#" & Regs.Reg("2").New_ValueDec & ", "

        BitRate = Decode_Bit(Regs.Reg("1").New_ValueHex, 0, 2)
        StopBit = Decode_Bit(Regs.Reg("1").New_ValueHex, 3, 3)
        Parity = Decode_Bit(Regs.Reg("1").New_ValueHex, 5, 5)
        ' With bit 5 set, bit 4 chooses the parity index: 1 gives index 1 and 0 gives index 2.
        ' With bit 5 clear the index stays 0.
        If Parity > 0 Then Parity = 2 - Decode_Bit(Regs.Reg("1").New_ValueHex, 4, 4)
        DataBits = Decode_Bit(Regs.Reg("1").New_ValueHex, 6, 6)

        Return Text _
            & MySMA.ComboSettings.Item("cbx_ComBaud").Item(BitRate).Text & "," _
            & MySMA.ComboSettings.Item("cbx_ComParity").Item(Parity).Text & "," _
            & MySMA.ComboSettings.Item("cbx_ComDataB").Item(DataBits).Text & "," _
            & MySMA.ComboSettings.Item("cbx_ComStopB").Item(StopBit).Text
    End Function
    ''' <summary>
    ''' Inverse of Decode_Communication1: bit rate 4, one stop bit (1), parity 1 and data bits 0
    ''' give 4+8+48 = 60, which decodes back to the same four indexes.
    ''' </summary>
    Public Function Code_Communication1(ByVal BitRate As Byte, ByVal StopBit As Byte, ByVal Parity As Byte, ByVal DataBits As Byte) As Short
        Code_Communication1 = BitRate
        If StopBit = 1 Then Code_Communication1 += 8
        If Parity = 2 Then Code_Communication1 += 32
        If Parity = 1 Then Code_Communication1 += 48
        If DataBits = 1 Then Code_Communication1 += 64
    End Function

    ''' <summary>
    ''' Each field has its own register: 1 address, 2 baud, 3 stop bits, 4 parity, 5 data bits.
    ''' Every value is used directly as a list key.
    ''' </summary>
    Public Function Decode_Communication7(ByVal Regs As objRegisterDecode) As String
        Return "#" & Regs.Reg("1").New_ValueDec & ", " _
             & MySMA.ComboSettings.Item("cbx_ComBaud").Item(Regs.Reg("2").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComParity").Item(Regs.Reg("4").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComDataB").Item(Regs.Reg("5").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComStopB").Item(Regs.Reg("3").New_ValueDec).Text
    End Function
    ''' <summary>
    ''' Same as Decode_Communication7 but without the address prefix.
    ''' </summary>
    Public Function Decode_Communication7C(ByVal Regs As objRegisterDecode) As String
        Return MySMA.ComboSettings.Item("cbx_ComBaud").Item(Regs.Reg("2").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComParity").Item(Regs.Reg("4").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComDataB").Item(Regs.Reg("5").New_ValueDec).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComStopB").Item(Regs.Reg("3").New_ValueDec).Text
    End Function

    ''' <summary>
    ''' Fixed values for the IR port: address 33 and list entries 4, 0, 0 and 1 for baud, parity,
    ''' data bits and stop bits.
    ''' </summary>
    Public Function Decode_Communication7_IR() As String
        Return "#" & CStr(33) & ", " _
             & MySMA.ComboSettings.Item("cbx_ComBaud").Item(4).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComParity").Item(0).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComDataB").Item(0).Text & "," _
             & MySMA.ComboSettings.Item("cbx_ComStopB").Item(1).Text
    End Function

    ''' <summary>
    ''' Three parameter numbers from registers 1-3 are shown as their Proc100 short names; any
    ''' number not in Params shows as "-".
    ''' </summary>
    Public Function Decode_CustomScreen(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim ValueDec1, ValueDec2, ValueDec3 As String
        Dim Name1, Name2, Name3 As String

        ValueDec1 = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        ValueDec2 = MainSettObject.Settings(Key).Reg("2").New_ValueDec
        ValueDec3 = MainSettObject.Settings(Key).Reg("3").New_ValueDec

        If MainSettObject.Proc100.Params.ContainsKey(ValueDec1) Then
            Name1 = MainSettObject.Proc100.Params(ValueDec1).ShortName
        Else
            Name1 = "-"
        End If
        If MainSettObject.Proc100.Params.ContainsKey(ValueDec2) Then
            Name2 = MainSettObject.Proc100.Params(ValueDec2).ShortName
        Else
            Name2 = "-"
        End If
        If MainSettObject.Proc100.Params.ContainsKey(ValueDec3) Then
            Name3 = MainSettObject.Proc100.Params(ValueDec3).ShortName
        Else
            Name3 = "-"
        End If


        Return Name1 & ", " & Name2 & ", " & Name3

    End Function

    Public Function Decode_Mac_Address(ByVal Regs As objRegisterDecode) As String
        Dim MAC_Hex As String

        ' The three registers are joined first; only a six-character result is treated as raw
        ' bytes to format.
        MAC_Hex = Regs.Reg("1").New_Value & Regs.Reg("2").New_Value & Regs.Reg("3").New_Value
        If MAC_Hex.Length = 6 Then MAC_Hex = AnyPort_Get_MAC(MAC_Hex, 1)

        ' An empty or all-zero address is shown as the localized unknown word.
        If MAC_Hex = "" Or MAC_Hex = "00-00-00-00-00-00" Then MAC_Hex = ResLang.GetString("Res25_Unknown")

        Return MAC_Hex

    End Function
    ''' <summary>
    ''' Turns six characters from Start on into dash-separated two-digit hex codes. A shorter Header
    ''' makes AscW fail on an empty Mid, which the Catch turns into "".
    ''' </summary>
    Public Function AnyPort_Get_MAC(ByVal Header As String, ByVal Start As Integer) As String
        Dim ReturnValue As String = ""
        Dim ver1 As String
        Dim Byt As Byte

        Try
            For Byt = 0 To 5

                ver1 = Hex(AscW(Mid(Header, Byt + Start, 1)))
                If ver1.Length = 1 Then ver1 = "0" & ver1

                ReturnValue = ReturnValue + "-" + ver1

            Next Byt

            ' Every byte adds "-" in front of itself, so the first character is dropped to remove
            ' the leading dash.
            Return Right(ReturnValue, ReturnValue.Length - 1)

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Display text "DHCP" always wins, and a disabled field shows Text unchanged. Otherwise the
    ''' two registers give four octets, each pair of hex digits read as a decimal byte, so "FF"
    ''' shows as 255.
    ''' </summary>
    Public Function Decode_IP_Address(ByVal Reg1 As String, ByVal Reg2 As String, ByVal Flag As String, ByVal Text As String, ByVal Enabled As Boolean) As String
        If Text = "DHCP" Then Return ResLang.GetString("Res31_Comm_DHCP")
        If Not Enabled Then Return Text
        If (Reg1 = "0000" And Reg2 = "0000") Or (Len(Reg1 + Reg2) <> 8) Then
            If Flag = "DHCP" Then
                Return ResLang.GetString("Res31_Comm_DHCP")
            Else
                Return "0.0.0.0"
            End If
        Else
            Return DecodeHex(Mid(Reg1, 1, 2), "") & "." & DecodeHex(Mid(Reg1, 3, 2), "") & "." & DecodeHex(Mid(Reg2, 1, 2), "") & "." & DecodeHex(Mid(Reg2, 3, 2), "")
        End If
    End Function
    ''' <summary>
    ''' Reverse of Decode_IP_Address. The DHCP label writes zeros to both registers, which
    ''' Decode_IP_Address reads as unset.
    ''' </summary>
    Public Sub Code_IP_Address(ByVal newText As String, ByVal Key As String, ByVal MainSettObject As ObjMainSettings)
        Dim v1 As Byte
        Dim v2 As Byte

        If newText = ResLang.GetString("Res31_Comm_DHCP") Then
            MainSettObject.Settings(Key).Reg("1").New_ValueHex = "0000"
            MainSettObject.Settings(Key).Reg("2").New_ValueHex = "0000"
        Else
            ' The four octets come from four IzlusciNiz calls with the same arguments, in this
            ' order; the first two fill register 1 and the last two register 2. CByte fails on
            ' anything above 255.
            v1 = CByte(IzlusciNiz(".", newText, 1))
            v2 = CByte(IzlusciNiz(".", newText, 1))
            MainSettObject.Settings(Key).Reg("1").New_ValueHex = CodeHex(v1, 2, "") & CodeHex(v2, 2, "")
            v1 = CByte(IzlusciNiz(".", newText, 1))
            v2 = CByte(IzlusciNiz(".", newText, 1))
            MainSettObject.Settings(Key).Reg("2").New_ValueHex = CodeHex(v1, 2, "") & CodeHex(v2, 2, "")
        End If
    End Sub

    ''' <summary>
    ''' Shows masked text or not-set, never the stored value. An empty register counts as set only
    ''' for level 1 with DeviceReg 0 or level 2 with DeviceReg other than 2. The register value
    ''' "AAAA" is read as not set.
    ''' </summary>
    Public Function Decode_Password(ByVal Level As Byte, ByVal DeviceReg As Byte, ByVal Reg1_Value As String) As String
        If Trim(Reg1_Value) = "" Then
            If Level = 1 And DeviceReg = 0 Then
                Decode_Password = "****"
            ElseIf Level = 2 And DeviceReg <> 2 Then
                Decode_Password = "****"
            Else
                Decode_Password = ResLang.GetString("Res25_NotSet")
            End If
        ElseIf Reg1_Value = "AAAA" Then
            Decode_Password = ResLang.GetString("Res25_NotSet")
        Else
            Decode_Password = "****"
        End If

    End Function

#End Region

#Region "Pushbutoon"
    ''' <summary>
    ''' The combo list name depends on Flag. Period index 2 also shows the time from register 2
    ''' through Decode_TimeT9A.
    ''' </summary>
    Public Function Decode_PushPeriode(ByVal Reg1_Dec As Short, ByVal Reg2_Hex As String, ByVal Flag As String) As String
        Dim s As String
        s = MySMA.ComboSettings.Item("cbx_PushPer" & Flag).Item(Reg1_Dec).Text
        If Reg1_Dec = 2 Then s += ": " & Decode_TimeT9A(Reg2_Hex)
        Return s
    End Function
    ''' <summary>
    ''' 65535 and 0 are special values with their own texts; any other value is shown as a number of
    ''' time units.
    ''' </summary>
    Public Function Decode_PushDelay(ByVal ValueDec As String) As String
        If CDbl(ValueDec) = 65535 Then
            Return ResLang.GetString("Res32_PushDelay_1")
        ElseIf CDbl(ValueDec) = 0 Then
            Return ResLang.GetString("Res32_PushDelay_0")
        Else
            Return ResLang.GetString("Res32_PushDelay_3") & ": " & ValueDec & " " & ResLang.GetString("Res12_Time_02")
        End If
    End Function
#End Region

#Region "Memory"
    ''' <summary>
    ''' Describes one recording slot. Register 1 is the parameter number, first folded to its
    ''' harmonic block base, and register 2 picks the value kind from cbx_Value. Slots numbered
    ''' beyond the group's M_Count_ setting show "-".
    ''' </summary>
    Public Function Decode_MemoryRecords(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim ParamNo As Short
        Dim HarmonicN As Short
        Dim ValueB As Short
        Dim ValueB1 As String
        Dim m As Byte
        Dim DoIHaveThatGroup As Short

        ParamNo = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        HarmonicN = HarmonicNumber(ParamNo)

        If Not MainSettObject.Proc100.Params.ContainsKey(ParamNo) Then Return "-"
        ValueB = MainSettObject.Settings(Key).Reg("2").New_ValueDec

        ' The seventh character of Key names the group and everything after it is the slot number,
        ' so m is compared against that group's count.
        ValueB1 = Mid(Key, 7, 1)
        m = Right(Key, Key.Length - 7)

        DoIHaveThatGroup = MainSettObject.Settings("M_Count_" & ValueB1).Reg("1").New_ValueDec
        ' Counts above 128 are read as an empty group, so every slot of that group then shows "-".
        If DoIHaveThatGroup > 128 Then DoIHaveThatGroup = 0

        If m > DoIHaveThatGroup Then Return "-"

        Try
            ' Groups 100 and 105 show only the name. Harmonic groups 300, 310 and 320 add the
            ' harmonic order, and all others add the value kind. A missing cbx_Value entry is
            ' caught and shown as "-".
            Select Case MainSettObject.Proc100.Params(ParamNo).MeasGroup
                Case 100, 105
                    'temp intervali
                    Return MainSettObject.Proc100.Params(ParamNo).Name
                Case 300, 310, 320
                    'harm groupe
                    Return MainSettObject.Proc100.Params(ParamNo).Name & " " & HarmonicN & ", " & MySMA.ComboSettings.Item("cbx_Value").Item(ValueB).Text
                Case Else
                    Return MainSettObject.Proc100.Params(ParamNo).Name & ", " & MySMA.ComboSettings.Item("cbx_Value").Item(ValueB).Text
            End Select
        Catch
            Return "-"
        End Try

    End Function

    ''' <summary>
    ''' Folds a harmonic parameter onto its block base and returns its order from 1 to 63. 330
    ''' returns 10 and changes ParamNo to 321 through ByRef. Numbers outside the nine ranges return
    ''' 0 and are left unchanged.
    ''' </summary>
    Public Function HarmonicNumber(ByRef ParamNo As Short) As Byte
        HarmonicNumber = 0

        Select Case ParamNo
            Case 321 To 383
                HarmonicNumber = ParamNo - 321 + 1
                ParamNo = 321
            Case 385 To 447
                HarmonicNumber = ParamNo - 385 + 1
                ParamNo = 385
            Case 449 To 511
                HarmonicNumber = ParamNo - 449 + 1
                ParamNo = 449
            Case 577 To 639
                HarmonicNumber = ParamNo - 577 + 1
                ParamNo = 577
            Case 641 To 703
                HarmonicNumber = ParamNo - 641 + 1
                ParamNo = 641
            Case 705 To 767
                HarmonicNumber = ParamNo - 705 + 1
                ParamNo = 705
            Case 833 To 895
                HarmonicNumber = ParamNo - 833 + 1
                ParamNo = 833
            Case 897 To 959
                HarmonicNumber = ParamNo - 897 + 1
                ParamNo = 897
            Case 961 To 1023
                HarmonicNumber = ParamNo - 961 + 1
                ParamNo = 961
        End Select
    End Function

    ''' <summary>
    ''' Adds 2 before dividing by 1024 and dropping the fraction, so 4094 and 4096 both show 4.
    ''' </summary>
    Public Function Decode_MemorySize(ByVal ValueDec As Short) As String
        Return (Int((ValueDec + 2) / 1024)) & " " & ResLang.GetString("Res33_Memory_MB")
    End Function

    ''' <summary>
    ''' The three quality areas' sizes from registers 1-3 are added up, multiplied by the I_Blocks
    ''' size and divided by 1024. Adding 0.4999 pushes fractions of at least .5001 up when Fmt shows
    ''' no decimals.
    ''' </summary>
    Public Function Decode_MemorySizeQ(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim Value1 As Integer
        Dim Value0 As Integer
        Dim Value2 As Integer
        Dim Value3 As Integer

        Value0 = MainSettObject.Settings("I_Blocks").Reg("1").New_ValueDec
        Value1 = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        Value2 = MainSettObject.Settings(Key).Reg("2").New_ValueDec
        Value3 = MainSettObject.Settings(Key).Reg("3").New_ValueDec

        Return Fmt((Value1 + Value2 + Value3) * Value0 / 1024 + 0.4999, 0) & " " & ResLang.GetString("Res33_Memory_KB")

    End Function

    ''' <summary>
    ''' The total size is the I_Memory setting times 1025. Each share (A, B, alarms from registers
    ''' 1-3) is its register times 100, scaled through Deli with the block size and that total.
    ''' </summary>
    Public Function Decode_MemoryDivision1(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim MemorySize, MemBlocks As Integer
        Dim pA, pB, pAl As String

        MemorySize = MainSettObject.Settings("I_Memory").Reg("1").New_ValueDec * 1025
        MemBlocks = MainSettObject.Settings("I_Blocks").Reg("1").New_ValueDec
        pA = Fmt(MainSettObject.Settings(Key).Reg("1").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
        pB = Fmt(MainSettObject.Settings(Key).Reg("2").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
        pAl = Fmt(MainSettObject.Settings(Key).Reg("3").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")

        Return ResLang.GetString("Res33_Memory_A") & ResLang.GetString("Res01_00_Equal") & pA &
               ", " &
               ResLang.GetString("Res33_Memory_B") & ResLang.GetString("Res01_00_Equal") & pB &
               ", " &
               ResLang.GetString("Res33_Memory_Alarms") & ResLang.GetString("Res01_00_Equal") & pAl

    End Function

    ''' <summary>
    ''' Starts from M_Memory and reserves whole units of 1024 for the quality area (M_MemQ registers
    ''' 1-3 times the block size) before any share is shown as a percentage.
    ''' </summary>
    Public Function Decode_MemoryDivision7(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim MemorySize As Integer
        Dim MemBlocks, MemoryQuality As Integer
        Dim pA, pB, pC, pD, pAl As String
        MemoryQuality = 0
        pC = ""
        pD = ""

        MemorySize = MainSettObject.Settings("M_Memory").Reg("1").New_ValueDec
        If MainSettObject.Settings.ContainsKey("M_MemQ") Then
            MemoryQuality = MainSettObject.Settings("M_MemQ").Reg("1").New_ValueDec + Val(MainSettObject.Settings("M_MemQ").Reg("2").New_ValueDec) + Val(MainSettObject.Settings("M_MemQ").Reg("3").New_ValueDec)
        End If
        MemBlocks = MainSettObject.Settings("I_Blocks").Reg("1").New_ValueDec

        If MainSettObject.Settings.ContainsKey("M_Count_C") Then
            ' With four partitions, only quality space is reserved. Int(x+0.999) rounds up, so 300
            ' quality blocks of 4 give 1200/1024 = 1.17, which reserves 2 units.
            MemorySize = (MemorySize - Int(MemoryQuality * MemBlocks / 1024 + 0.999)) * 1025

            pC = Fmt(MainSettObject.Settings(Key).Reg("3").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
            pD = Fmt(MainSettObject.Settings(Key).Reg("4").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
        Else
            ' Without M_Count_C, registers 3 and 4 count as reserved space together with quality,
            ' and only A, B and alarms are shown.
            MemorySize = (MemorySize - Int((MemoryQuality + Val(MainSettObject.Settings(Key).Reg("3").New_ValueDec) + Val(MainSettObject.Settings(Key).Reg("4").New_ValueDec)) * MemBlocks / 1024 + 0.999)) * 1025
        End If
        pA = Fmt(MainSettObject.Settings(Key).Reg("1").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
        pB = Fmt(MainSettObject.Settings(Key).Reg("2").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")
        pAl = Fmt(MainSettObject.Settings(Key).Reg("5").New_ValueDec * 100 * Deli(MemBlocks, MemorySize), 0) & ResLang.GetString("Res01_00_Percent")

        If MainSettObject.Settings.ContainsKey("M_Count_C") Then
            Return ResLang.GetString("Res33_Memory_A") & ResLang.GetString("Res01_00_Equal") & pA &
                ", " &
                ResLang.GetString("Res33_Memory_B") & ResLang.GetString("Res01_00_Equal") & pB &
                ", " &
                ResLang.GetString("Res33_Memory_C") & ResLang.GetString("Res01_00_Equal") & pC &
                ", " &
                ResLang.GetString("Res33_Memory_D") & ResLang.GetString("Res01_00_Equal") & pD &
                ", " &
                ResLang.GetString("Res33_Memory_Alarms") & ResLang.GetString("Res01_00_Equal") & pAl
        Else
            Return ResLang.GetString("Res33_Memory_A") & ResLang.GetString("Res01_00_Equal") & pA &
                ", " &
                ResLang.GetString("Res33_Memory_B") & ResLang.GetString("Res01_00_Equal") & pB &
                ", " &
                ResLang.GetString("Res33_Memory_Alarms") & ResLang.GetString("Res01_00_Equal") & pAl

        End If
    End Function

#End Region

#Region "Tarif Clock Table"
    ''' <summary>
    ''' Lists up to four switch times with their tariffs: the time comes from odd registers and the
    ''' tariff from even ones. Unused entries and an empty table give "-".
    ''' </summary>
    Public Function Decode_TarifClockTable(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim ValueTime As String
        Dim ValueTarif As Short
        Dim m As Byte
        Dim NoOfItems As Byte

        ValueTime = ""
        For m = 1 To 4
            ValueTime = Decode_TimeT9A(MainSettObject.Settings(Key).Reg(2 * m - 1).New_ValueHex)
            ValueTarif = MainSettObject.Settings(Key).Reg(2 * m).New_ValueDec
            ' A tariff outside 1-4 is shown as tariff 1, then made zero-based for the cbx_TarifS
            ' lookup.
            If ValueTarif < 1 Or ValueTarif > 4 Then ValueTarif = 1
            ValueTarif -= 1

            ' "24:00" marks an unused entry. Decode_TimeT9A gives it for a register such as
            ' "0024", so that entry is skipped.
            If ValueTime <> "24:00" Then
                NoOfItems += 1
                Decode_TarifClockTable = Decode_TarifClockTable & ValueTime & " [" _
                                        & MySMA.ComboSettings.Item("cbx_TarifS").Item(ValueTarif).Text _
                                        & "], "
            End If
        Next

        ' Removes the ", " left after the last listed entry.
        If NoOfItems > 0 And Decode_TarifClockTable <> "" Then Decode_TarifClockTable = Left(Decode_TarifClockTable, Decode_TarifClockTable.Length - 2)

        If Decode_TarifClockTable = "" Then
            Decode_TarifClockTable = "-"
        End If

    End Function
#End Region

#Region "AnaloguePointers"

    Public Function Decode_AnalogOutputBreakPoints(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        'SigType
        Dim ValueDec As Integer
        ValueDec = MainSettObject.Settings(Key).Reg("1").New_ValueDec

        ' Register 2 counts points including one extra, so only values above 1 show a break point
        ' count, as register 2 minus 1.
        If MainSettObject.Settings(Key).Reg("2").New_ValueDec > 1 Then
            Return MySMA.ComboSettings.Item("cbx_AnOutSig").Item(ValueDec).Text & ", " & ResLang.GetString("Res34_AnalogOut_BP") & ": " & (MainSettObject.Settings(Key).Reg("2").New_ValueDec - 1)
        Else
            Return MySMA.ComboSettings.Item("cbx_AnOutSig").Item(ValueDec).Text
        End If
    End Function

    ''' <summary>
    ''' A nonzero register 1 names the parameter that drives the output. Zero means a fixed output
    ''' whose register 2 holds hundredths.
    ''' </summary>
    Public Function Decode_AnalogOutputBreakPoints_4x(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        'SigType
        Dim ValueDec1 As Integer
        Dim ValueDec2 As String

        ValueDec1 = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        If ValueDec1 > 0 Then
            Return MainSettObject.Proc100.Params(ValueDec1).Name
        Else
            ValueDec2 = MainSettObject.Settings(Key).Reg("2").New_ValueDec
            ' The fixed value is converted through xb_Deklaracije.MySettings.Proc100 with flag
            ' "20", not through the passed MainSettObject.
            Dim value As Single = CSng(xb_Deklaracije.MySettings.Proc100.GetProc2Value(0, CDbl(ValueDec2) / 100, "20", 0, True))
            Return ResLang.GetString("Res34_AnalogOut_Fixed") & " " & value & " " & ResLang.GetString("Res26_Unit_mA")
        End If
    End Function

#End Region

#Region "Quality (MiQen7)"
    ''' <summary>
    ''' Limits are in hundredths of a percent: equal limits 500 and 500 show ±5 with the percent
    ''' text, while 500 and 300 show "+5%/-3" followed by the percent text.
    ''' </summary>
    Public Function Decode_Q_Limit(ByVal Hi_Dec As Short, ByVal Low_Dec As Short) As String
        If Hi_Dec = Low_Dec Then
            Return "±" & Hi_Dec / 100 & ResLang.GetString("Res01_00_Percent")
        Else
            Return "+" & Hi_Dec / 100 & "%/-" & Low_Dec / 100 & ResLang.GetString("Res01_00_Percent")
        End If
    End Function

    ''' <summary>
    ''' With Procent set the value is divided by 100 first. Periods 0 and 1 show only the period
    ''' name, and periods above 4 have no name.
    ''' </summary>
    Public Function Decode_Q_RequiredQuality(ByVal Quality As Single, ByVal Period As Short, ByVal Procent As Boolean) As String
        Dim sPeriod As String = ""
        If Procent Then Quality /= 100
        If Period <= 4 Then sPeriod = MySMA.ComboSettings.Item("cbx_Qperiod").Item(Period).Text
        If Period <= 1 Then
            Return sPeriod
        Else
            If Procent Then
                Return CStr(Quality) & " % / " & sPeriod
            Else
                Return CStr(Quality) & " / " & sPeriod
            End If
        End If
    End Function

#End Region

#Region "AlarmOutput"
    Public Function Decode_AlarmOutputSignal(ByVal OutputSignal As Short, ByVal PulseLen As Short) As String
        Decode_AlarmOutputSignal = MySMA.ComboSettings.Item("cbx_AlarOut").Item(OutputSignal).Text
        ' Only signals 2, 7 and 8 also show the pulse length.
        If OutputSignal = 2 Or OutputSignal = 7 Or OutputSignal = 8 Then
            Decode_AlarmOutputSignal &= ", " & ResLang.GetString("Res35_Alarms_PulseLen") & " " & PulseLen & " " & ResLang.GetString("Res12_Time_02")
        End If
    End Function
#End Region

#Region "Energy Counters"
    ''' <summary>
    ''' Shows pulses per energy unit. The unit suffix is picked by the E_Exp setting, and the same
    ''' text is given for Wh with varh and VAh in brackets.
    ''' </summary>
    Public Function Decode_NoOfPulses(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim NoPulses, EnergyUnit, NoOfDec As Short
        Dim s() As String

        NoPulses = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        EnergyUnit = MainSettObject.Settings(Key).Reg("2").New_ValueDec
        s = {
            " " & ResLang.GetString("Res75_Prefix_Mili"), "0 " & ResLang.GetString("Res75_Prefix_Mili"), "00 " & ResLang.GetString("Res75_Prefix_Mili"), " ", "0 ", "00 ", " " & ResLang.GetString("Res75_Prefix_Kilo"), "0 " & ResLang.GetString("Res75_Prefix_Kilo")}
        ' The signed E_Exp plus 3 picks the suffix, clamped to 0-7: 65535 reads as -1, picks index
        ' 2 and gives "00" with the milli prefix, while 0 picks index 3 with no prefix.
        NoOfDec = Decode_SignedInteger(CInt(MainSettObject.Settings("E_Exp").Reg("1").New_ValueDec)) + 3
        If NoOfDec < 0 Then NoOfDec = 0
        If NoOfDec > UBound(s) Then NoOfDec = UBound(s)
        Return CStr(NoPulses) & " " & ResLang.GetString("Res36_Energy_PulseShort") & " / " & CStr(EnergyUnit) & s(NoOfDec) & ResLang.GetString("Res36_Energy_Unit_Wh") & "  (" & ResLang.GetString("Res36_Energy_Unit_varh") & ", " & ResLang.GetString("Res36_Energy_Unit_VAh") & ")"

    End Function

    Public Function Decode_EnergyCounters1(ByVal Key As String, ByVal ValueDec As String) As String
        Dim Quality As Short
        ' Adding the four masked bits is the same as ValueDec And 15. A zero low nibble always
        ' gives entry 0, whatever the higher bits are.
        Quality = (CLng(ValueDec) And 1) + (CLng(ValueDec) And 2) + (CLng(ValueDec) And 4) + (CLng(ValueDec) And 8)
        If Quality = 0 Then
            Decode_EnergyCounters1 = MySMA.ComboSettings.Item("cbx_EnergyQ1").Item(0).Text
        Else
            ' The whole value, not only the low nibble, is the key; values with no entry show the
            ' catch-all entry 9999.
            If MySMA.ComboSettings.Item("cbx_EnergyQ1").ContainsKey(ValueDec) Then
                Decode_EnergyCounters1 = MySMA.ComboSettings.Item("cbx_EnergyQ1").Item(ValueDec).Text
            Else
                Decode_EnergyCounters1 = MySMA.ComboSettings.Item("cbx_EnergyQ1").Item(9999).Text
            End If
        End If
    End Function

    ''' <summary>
    ''' Registers 1 and 2 are joined as EC*1000+ENR for the lookup, so EC 2 with ENR 5 looks up
    ''' "2005". InvertImpExp switches to the second combo list.
    ''' </summary>
    Public Function Decode_EnergyCounters7(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim EC, ENR As Short
        Dim ValueDec As String
        Dim ComBoName As String

        EC = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        ENR = MainSettObject.Settings(Key).Reg("2").New_ValueDec
        ValueDec = CStr(EC * 1000 + ENR)

        ComBoName = "cbx_EnergyQ"
        If MainSettObject.InvertImpExp Then ComBoName = "cbx_EnergyInv"

        ' Below 16, a zero low nibble in ENR means the counter is off, whatever the EC value is.
        If EC < 16 And ((ENR And 1) + (ENR And 2) + (ENR And 4) + (ENR And 8)) = 0 Then
            Decode_EnergyCounters7 = MySMA.ComboSettings.Item(ComBoName).Item(0).Text
        Else
            Select Case EC
                Case 1 To 3
                    If MySMA.ComboSettings.Item(ComBoName).ContainsKey(ValueDec) Then
                        Decode_EnergyCounters7 = MySMA.ComboSettings.Item(ComBoName).Item(ValueDec).Text
                    Else
                        Decode_EnergyCounters7 = MySMA.ComboSettings.Item(ComBoName).Item(9999).Text
                    End If
                ' EC 16-19 are pulse inputs 1-4 and show their number (EC-15) instead of a list
                ' entry.
                Case 16 To 19
                    Decode_EnergyCounters7 = ResLang.GetString("Res36_Energy_DigPulse") & " " & CStr(EC - 15)
                Case Else
                    Decode_EnergyCounters7 = MySMA.ComboSettings.Item(ComBoName).Item(9999).Text
            End Select
        End If

    End Function
#End Region

#Region "Analogue Input"
    ''' <summary>
    ''' Besides returning the range text, this rebuilds the input's entry in Proc100.AnalogueInputs
    ''' and adds its unit under "AnalogueInput" plus the number. DecodeMeas_InputOutput relies on
    ''' both when it shows the live value.
    ''' </summary>
    Public Function Decode_AnalogueInput(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim UnitText As String
        Dim AnalogueInput As Short
        Dim ByteNo As Short
        Dim Exponent As Short
        Dim Par1 As Double
        Dim Par2 As Double
        Dim FlagPoly As String
        Dim InputFunction As Short


        ' Key is "O_Ain", then the input number, then four more characters, so a ten-character key
        ' yields the single digit at position 6.
        AnalogueInput = Mid(Key, 6, Key.Length - 9)
        InputFunction = MainSettObject.Settings("O_Ain" & AnalogueInput & "_Type").Reg("1").New_ValueDec
        ByteNo = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        UnitText = Trim(MainSettObject.Settings(Key).Reg("2").New_Value) & Trim(MainSettObject.Settings(Key).Reg("3").New_Value)
        Exponent = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("4").New_ValueDec)
        Par2 = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("5").New_ValueDec) / 100
        Par1 = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("6").New_ValueDec) / 100
        FlagPoly = MainSettObject.Settings(Key).Reg("6").New_ValueHex
        ' Any earlier entry is removed first so that decoding again replaces the input instead of
        ' failing on a duplicate key.
        If MainSettObject.Proc100.AnalogueInputs.ContainsKey(AnalogueInput) Then MainSettObject.Proc100.AnalogueInputs.Remove(AnalogueInput)
        MainSettObject.Proc100.AnalogueInputs.Add(AnalogueInput, New objAnalogueInput(InputFunction, ByteNo, Exponent, Par2, Par1, MainSettObject.Proc100.Units.Items.Item("Temperature").Key))
        MainSettObject.Proc100.Units.AddItem("AnalogueInput" & AnalogueInput, New ComboItem(0, UnitText))

        ' Input function 1 shows the range in mA and 2 in V, using the register 1 index into two
        ' real labels with "?" for the rest. Function 3 shows resistance, and any other function
        ' gives an empty string.
        Select Case InputFunction
            Case 1
                Dim Exp(7) As String
                Exp(0) = "20"
                Exp(1) = "2"
                Exp(2) = "?"
                Exp(3) = "?"
                Exp(4) = "?"
                Exp(5) = "?"
                Exp(6) = "?"
                Exp(7) = "?"

                Return AutoPredpona1(Par2, Exponent, UnitText, "", "") & " ... " & AutoPredpona1(Par1, Exponent, UnitText, "", "") & " (" & Exp(ByteNo) & " " & ResLang.GetString("Res26_Unit_mA") & ")"

            Case 2
                Dim Exp(7) As String
                Exp(0) = "10"
                Exp(1) = "1"
                Exp(2) = "?"
                Exp(3) = "?"
                Exp(4) = "?"
                Exp(5) = "?"
                Exp(6) = "?"
                Exp(7) = "?"

                Return AutoPredpona1(Par2, Exponent, UnitText, "", "") & " ... " & AutoPredpona1(Par1, Exponent, UnitText, "", "") & " (" & Exp(ByteNo) & " " & ResLang.GetString("Res26_Unit_V") & ")"

            Case 3

                ' For resistance inputs, indexes above 3 are named entries in cbx_AnInRT rather
                ' than a scaled range.
                If ByteNo > 3 Then
                    Return MySMA.ComboSettings.Item("cbx_AnInRT").Item(ByteNo).Text
                Else
                    Dim Exp(7) As String
                    Exp(0) = "2 " & ResLang.GetString("Res26_Unit_Kohm")
                    Exp(1) = "200 " & ResLang.GetString("Res26_Unit_ohm")
                    Exp(2) = "2 " & ResLang.GetString("Res26_Unit_Kohm")
                    Exp(3) = "200 " & ResLang.GetString("Res26_Unit_ohm")
                    Exp(4) = "?"
                    Exp(5) = "?"
                    Exp(6) = "?"
                    Exp(7) = "?"

                    Return AutoPredpona1(Par2, Exponent, UnitText, "", "") & " ... " & AutoPredpona1(Par1, Exponent, UnitText, "", "") & " (" & Exp(ByteNo) & ")"

                End If

            Case Else
                Return ""
        End Select

    End Function
#End Region

#Region "Alarm"
    ''' <summary>
    ''' Builds an alarm's description and also fills RegValues with its identifier, condition,
    ''' option bit, converted limit and unit, so callers must pass a structure they want
    ''' overwritten.
    ''' </summary>
    Public Function Decode_Alarms(ByVal Key As String, ByVal MainSettObject As ObjMainSettings, ByRef RegValues As sctAlarmReg) As String
        Dim StringCombo, ParamName As String
        Dim sCondition As String
        Dim AlarmNo As Short
        Dim Limit As Double
        Dim Unit As String
        Dim Enabled As Boolean
        Dim ParamNo As Short
        Dim HarmonicN As Short

        StringCombo = ""
        ParamName = ""

        ' Key ends in the alarm number after seven characters. Alarms 17 and up are enabled by
        ' A_Flag1 at the number minus 16, so alarm 17 checks bit 0 of A_Flag1.
        AlarmNo = CShort(Right(Key, Key.Length - 7))
        If AlarmNo <= 16 Then
            Enabled = Decode_Bit(MainSettObject.Settings("A_Flag").Reg("1").New_ValueHex, AlarmNo - 1, AlarmNo - 1)
        Else
            AlarmNo = AlarmNo - 16
            Enabled = Decode_Bit(MainSettObject.Settings("A_Flag1").Reg("1").New_ValueHex, AlarmNo - 1, AlarmNo - 1)
        End If
        If Not Enabled Then Return "-"

        ParamNo = MainSettObject.Settings(Key).Reg("1").New_ValueDec

        ' ParamNo becomes its block's base number before the Params lookup. HarmonicN keeps the
        ' harmonic order that is appended for groups 300, 310 and 320.
        HarmonicN = HarmonicNumber(ParamNo)

        If Not MainSettObject.Proc100.Params.ContainsKey(ParamNo) Then Return "-"

        ParamName = MainSettObject.Proc100.Params(ParamNo).ShortName

        ' The identifier comes from the measurement definition that belongs to the base parameter.
        With MySMA.Measurements.Item(CShort(MainSettObject.Proc100.Params(ParamNo).MeasKey))
            RegValues.IdentNortaVio = Trim(.NortaVioIdent)
        End With

        If MainSettObject.Proc100.Params(ParamNo).MeasGroup = 300 Or MainSettObject.Proc100.Params(ParamNo).MeasGroup = 310 Or MainSettObject.Proc100.Params(ParamNo).MeasGroup = 320 Then
            ParamName &= HarmonicN
            RegValues.IdentNortaVio &= HarmonicN
        End If


        ' Register 2 is an options word: bit 6 picks the comparison, bit 7 the value kind, and
        ' bits 4 and 5 add action labels. Register 3 is the limit in signed hundredths.
        Dim OptionsHex As String = MainSettObject.Settings(Key).Reg("2").New_ValueHex
        Limit = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("3").New_ValueDec) / 100

        RegValues.Condition = Decode_Bit(OptionsHex, 6, 6)
        sCondition = MySMA.ComboSettings.Item("cbx_Compare").Item(RegValues.Condition).Text

        RegValues.TermalFunction = Decode_Bit(OptionsHex, 7, 7)
        ParamName = ParamName & " " & MySMA.ComboSettings.Item("cbx_Val_MDs").Item(RegValues.TermalFunction).Text

        ' The limit is turned into the parameter's own units before it is stored and shown.
        Limit = MainSettObject.Proc100.GetProc2Value(ParamNo, Limit, "", 0, True)

        RegValues.Limit = Limit
        Dim TypeMeas As Short = MainSettObject.Proc100.Params(ParamNo).MeasGroup
        Unit = MainSettObject.Proc100.GetUnit(ParamNo, True)
        ' Groups 100 and 105 show their limit without a unit.
        If TypeMeas = 100 Or TypeMeas = 105 Then Unit = ""

        RegValues.Limit = Limit
        RegValues.Unit = Unit

        ' Group 233 shows the bare number. Groups 235 and 240 show only the condition, and 250
        ' shows a result label. All other groups format the limit through AutoPredpona, or through
        ' GetTextCapInd for parameters flagged CapInd.
        Select Case TypeMeas
            Case 233
                ParamName = Trim(ParamName) & " " & sCondition & " " & CStr(Limit) & " " & Unit
            Case 235, 240 '>>>> Condition <<<<
                ParamName = Trim(ParamName) & " " & ResLang.GetString("Res01_00_Equal") & " " & MySMA.ComboSettings.Item("cbx_Compare1").Item(RegValues.Condition).Text
            Case 250 '>>>> Result OK/NotOK <<<<
                ParamName = Trim(ParamName) & " " & ResLang.GetString("Res01_00_Equal") & " " & MySMA.ComboSettings.Item("cbx_Result").Item(RegValues.Condition).Text
            Case Else
                Dim LimitText As String = AutoPredpona(Limit, 33, Unit, "", "", 0)
                If MainSettObject.Proc100.Params(ParamNo).Flag = "CapInd" Then
                    LimitText = MainSettObject.Proc100.GetTextCapInd(CSng(Limit), 0, True)
                End If
                ParamName = Trim(ParamName) & " " & sCondition & " " & LimitText
        End Select

        'A3a
        If Decode_Bit(OptionsHex, 4, 4) Then StringCombo = MySMA.ComboSettings.Item("cbx_ActionS").Item(4).Text
        'A3b
        If Decode_Bit(OptionsHex, 5, 5) Then
            If StringCombo <> "" Then StringCombo = StringCombo & ", "
            StringCombo = StringCombo & MySMA.ComboSettings.Item("cbx_ActionS").Item(5).Text
        End If
        ' The action labels are set off in square brackets after the condition; with neither bit
        ' set nothing is added.
        If StringCombo <> "" Then ParamName = Trim(ParamName) & "  [" & StringCombo & "]"

        Return Trim(ParamName)
    End Function

    ''' <summary>
    ''' Describes a two-threshold alarm. btnState picks the comparison for the first limit (register
    ''' 3) and its opposite for the second (register 4): state 0 uses compare entries 1 then 0.
    ''' </summary>
    Public Function Decode_Alarms_MIQ(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim ParamName As String
        Dim Limit As Double
        Dim ParamNo As Short
        Dim btnState As String
        Dim Unit As String

        ParamNo = CShort(MainSettObject.Settings(Key).Reg("1").New_ValueDec)
        btnState = MainSettObject.Settings(Key).Reg("2").New_ValueDec
        ParamName = MainSettObject.Proc100.Params(ParamNo).ShortName

        ParamName &= MySMA.ComboSettings("cbx_Compare").Item(1 - btnState).Text

        Limit = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("3").New_ValueDec) / 100
        Limit = MainSettObject.Proc100.GetProc2Value(ParamNo, Limit, "", 0, True)
        Unit = MySMA.Measurements(MainSettObject.Proc100.Params(ParamNo).MeasKey).Unit
        ParamName &= AutoPredpona(Limit, 33, Unit, "", "", 0)

        ParamName &= ", " & MainSettObject.Proc100.Params(ParamNo).ShortName
        ParamName &= MySMA.ComboSettings("cbx_Compare").Item(btnState).Text

        ' The second limit goes through the same signed-hundredths and GetProc2Value conversion as
        ' the first, and uses the same unit.
        Limit = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("4").New_ValueDec) / 100
        Limit = MainSettObject.Proc100.GetProc2Value(ParamNo, Limit, "", 0, True)
        ParamName &= AutoPredpona(Limit, 33, Unit, "", "", 0)

        Return ParamName

    End Function

    ''' <summary>
    ''' Shows three limits from registers 2-4 using one shared prefix. The layout depends on
    ''' O_AP1_Type, and an unknown type also disables download and editing of the setting.
    ''' </summary>
    Public Function Decode_AnaloguePointer(ByVal Key As String, ByVal MainSettObject As ObjMainSettings) As String
        Dim Lim(2) As Double
        Dim LimText(2) As String
        Dim LimTextAll As String
        Dim LimAll As Double
        Dim Expon As Short
        Dim apType As Byte
        Dim ParamName, Unit As String
        Dim ParamNo As Short

        Dim i As Integer

        ParamNo = MainSettObject.Settings(Key).Reg("1").New_ValueDec
        ' The type always comes from O_AP1_Type, whatever the key, so every pointer decoded here
        ' uses that one type.
        apType = MainSettObject.Settings("O_AP1_Type").Reg("1").New_ValueDec
        ParamName = MainSettObject.Proc100.Params(ParamNo).ShortName & ": "
        Lim(0) = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("2").New_ValueDec) / 100
        Lim(1) = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("3").New_ValueDec) / 100
        Lim(2) = Decode_SignedInteger(MainSettObject.Settings(Key).Reg("4").New_ValueDec) / 100

        ' The converted value of 300 sets the exponent and unit text that the three limits share.
        LimAll = MainSettObject.Proc100.GetProc2Value(ParamNo, 300, "", 0, True)

        Unit = MainSettObject.Proc100.GetUnit(ParamNo, True)
        LimTextAll = ""
        ' Parameter 0 with no unit of its own is shown in percent.
        If Unit = "" And ParamNo = 0 Then Unit = ResLang.GetString("Res01_00_Percent")

        ' All three limits are formatted with this one exponent so they line up under the same
        ' prefix in LimTextAll.
        Expon = Funkcije.AutoExponent(LimAll) + 1
        Funkcije.FixnaPredpona(LimAll, Expon, Unit, LimTextAll, True)
        For i = 0 To 2
            LimText(i) = CStr(xb_Deklaracije.MySettings.Proc100.GetProc2Value(ParamNo, Lim(i), "", 0, True))
            LimText(i) = FixnaPredpona(LimText(i), Expon, "", "", True)
            If MainSettObject.Proc100.Params(ParamNo).Flag = "CapInd" Then
                LimText(i) = MainSettObject.Proc100.GetTextCapInd(LimText(i), 0, True)
            End If
        Next

        ' Types 1 and 2 show limit 0 to limit 1. Types 3 and 4 put limit 2 in front as a third
        ' point.
        Select Case apType
            Case 1, 2 '>>> [52]< 0 >[00] <<<
                Return ParamName & LimText(0) & " ... " & LimText(1) & " " & LimTextAll
            Case 3, 4 '>>> [52]< 2 >< 0 >[00] <<<
                Return ParamName & LimText(2) & " ... " & LimText(0) & " ... " & LimText(1) & " " & LimTextAll
            Case Else
                ' Side effect on the caller's settings: an unknown type stops this setting from
                ' being downloaded or edited.
                MainSettObject.Settings(Key).Download = False
                MainSettObject.Settings(Key).EditEnable = False
                Return "-"
        End Select

    End Function

#End Region

#Region "Ain Trigger"

    ''' <summary>
    ''' Both the input number and the level must exist in their lists, or the result is empty. Input
    ''' 0 is shown by its label alone, without a level.
    ''' </summary>
    Public Function Decode_LogicInput(ByVal InputNo As Short, ByVal Level As Short) As String
        If Not MySMA.ComboSettings.Item("cbx_DigInput").ContainsKey(InputNo) Then Return "" ' Reg = I_LogInp
        If Not MySMA.ComboSettings.Item("cbx_Compare1").ContainsKey(Level) Then Return "" ' Level

        If InputNo = 0 Then Return MySMA.ComboSettings.Item("cbx_DigInput").Item(InputNo).Text

        Decode_LogicInput = MySMA.ComboSettings.Item("cbx_DigInput").Item(InputNo).Text _
                            & " = " _
                            & MySMA.ComboSettings.Item("cbx_Compare1").Item(Level).Text
    End Function

    ''' <summary>
    ''' With both inputs set, shows "&lt;a&gt; op &lt;b&gt;". Otherwise it shows whichever input is
    ''' above zero, or entry 0 when neither is.
    ''' </summary>
    Public Function Decode_CombinedTrigger(ByVal Operation As Short, ByVal Input1 As Short, ByVal Input2 As Short) As String
        Dim s As String
        If Input1 > 0 And Input2 > 0 Then
            Return ("<" & MySMA.ComboSettings.Item("cbx_TrgInp").Item(Input1).Text & "> " _
                    & MySMA.ComboSettings.Item("cbx_AndOr").Item(Operation).Text _
                    & " <" & MySMA.ComboSettings.Item("cbx_TrgInp").Item(Input2).Text & ">")
        Else
            s = MySMA.ComboSettings.Item("cbx_TrgInp").Item(0).Text
            If Input1 > 0 Then s = MySMA.ComboSettings.Item("cbx_TrgInp").Item(Input1).Text
            If Input2 > 0 Then s = MySMA.ComboSettings.Item("cbx_TrgInp").Item(Input2).Text
            Return s
        End If
    End Function

#End Region

#Region "CopySetting"

    ''' <summary>
    ''' Zero means nothing is copied. Any other value shows the text of the setting named by Flag,
    ''' not of Value.
    ''' </summary>
    Public Function Decode_CopyFromSetting(ByVal Value As Short, ByVal Flag As String, ByVal MainSettObject As ObjMainSettings) As String
        If Value = 0 Then Return ResLang.GetString("Res23_NoRecording")
        Return MainSettObject.Settings(Flag).Text
    End Function

#End Region
#End Region
#Region "Decode T5"

    ''' <summary>
    ''' Reads eight hex digits: the top byte of the high word is a signed power of ten and the
    ''' remaining 24 bits a signed mantissa. "FE0004D2" gives Exp -2 and mantissa 1234. Percent
    ''' scales the result, Prefix receives the prefix character, and ValueNoPefix receives the
    ''' unscaled value, here 12.34 at Percent 100.
    ''' </summary>
    Public Function DecodeMeas_T5(ByVal ValueHex As String, ByVal Percent As Single, ByRef Prefix As String, ByRef ValueNoPefix As String) As String
        Dim ValueHexH As Integer
        Dim ValueHexD As Integer
        Dim ValueHexF As Integer
        Dim Exp As Short
        Dim Predz As Short


        ValueHexH = ("&H" & Left(ValueHex, 4))
        ValueHexD = ("&H" & Right(ValueHex, 4))

        ValueHexF = (ValueHexH And 255) * 65536 + ValueHexD

        ' Bit 23 is the mantissa's sign, so values from 8388608 up are moved into the negative
        ' range.
        If ValueHexF >= 8388608 Then
            'reseting number from the quantitier
            ValueHexF = ValueHexF - 16777216
        End If

        'testing exponent
        Exp = (ValueHexH And 65280) / 256
        ' The exponent byte is also two's complement, so 254 becomes -2.
        If Exp > 127 Then
            'reseting number from the quantitier
            Exp = Exp - 256
        End If

        ' The mantissa is kept to at most five digits, raising the exponent each time: 123456
        ' becomes 12346 with Exp+1, and the Integer assignment rounds.
        While Math.Abs(ValueHexF) > 99999
            ValueHexF = ValueHexF / 10
            Exp += 1
        End While

        'find correct prefix
        Predz = Int(Exp / 3)

        ' Predz is Int(Exp/3), which rounds down, so Exp -2 gives -1. Below -5 the prefix string
        ' has no position, and "*" is shown instead.
        If Predz < -5 Then
            Prefix = "*"
        Else
            Prefix = Mid(ResLang.GetString("Res75_Prefix_All"), Predz + 6, 1)
        End If

        ValueNoPefix = ValueHexF * (Percent / 100) * 10 ^ Exp
        ' The display divides by 10^(3-(Exp-Predz*3)) and uses that many decimals: Exp -2 with
        ' Predz -1 gives 3-1 = 2, so 1234 shows as 12.34.
        Return Fmt((ValueHexF * (Percent / 100)) / 10 ^ (3 - (Exp - Predz * 3)), 3 - (Exp - Predz * 3))

    End Function


#End Region

#Region "Decode Float"

    ''' <summary>
    ''' Decodes an IEEE 754 single from eight hex digits: the sign is bit 15 of the high word, the
    ''' exponent bits 7-14, and the mantissa the low 7 bits plus the low word. "3F800000" gives 1
    ''' and "C0000000" gives -2.
    ''' </summary>
    Public Function DecodeMeas_Float(ByVal ValueHex As String, ByVal DecMest As Byte) As String
        Dim ValueHexH As Integer
        Dim ValueHexD As Integer
        Dim ValueNumber As Integer
        Dim Exp As Short

        ValueHexH = ("&H" & Left(ValueHex, 4))
        ValueHexD = ("&H" & Right(ValueHex, 4))

        ' Adding 128 to the top mantissa bits restores the implicit leading 1 at bit 23.
        ValueNumber = ((ValueHexH And &H7F) + 128) * 65536 + ValueHexD

        Exp = (ValueHexH And &H7F80) / 128
        ' A zero exponent field always decodes as 0, so subnormal values are shown as zero.
        If Exp = 0 Then ValueNumber = 0 'if exponent = 0 then value =0
        ' Subtracting 127 removes the bias and subtracting 23 more turns the integer mantissa into
        ' a fraction: for "3F800000", 127-150 = -23 and 2^23*2^-23 = 1.
        Exp = Exp - 127 - 23

        If (ValueHexH And &H8000) Then
            'predznak 1
            ValueNumber = -ValueNumber
        End If

        Return Fmt(ValueNumber * 2.0 ^ Exp, DecMest)
    End Function


#End Region

#Region "Decode T7"
    ''' <summary>
    ''' The low word is the magnitude in ten-thousandths. "FF" in the first byte makes it negative,
    ''' and "FF" in the second selects the capacitive label for CapInd: "FF002710" gives -1.0000
    ''' with the inductive label.
    ''' </summary>
    Public Function DecodeMeas_T7(ByVal ValueHex As String, ByRef CapInd As String) As String

        Dim ValueDec As Double
        Dim ValueHexTmp As String

        ValueDec = CInt(("&H" + Right(ValueHex, 4))) / 10000.0
        ValueHexTmp = Left(ValueHex, 4)
        If Left(ValueHexTmp, 2) = "FF" Then ValueDec = -ValueDec

        'Capactive/induktive
        If Right(ValueHexTmp, 2) = "FF" Then
            CapInd = ResLang.GetString("Res36_Energy_Unit_Cap")
        Else
            CapInd = ResLang.GetString("Res36_Energy_Unit_Ind")
        End If

        Return Fmt(ValueDec, 4)
    End Function

#End Region

#Region "Decode T2 / Memory"

#End Region

#Region "Alarm Regs Decode"
    ''' <summary>
    ''' The enable bit is tested at the full alarm number before alarms above 16 are moved down to
    ''' bits 0-15 of their own state word. Disabled alarms return "" and clear ValueNoPrefix.
    ''' </summary>
    Public Function DecodeMeas_Alarms(ByVal ValueHex As String, ByVal AlarmNo As Byte, ByVal RegEnabled As String, ByRef ValueNoPrefix As String) As String


        If Decode_Bit(RegEnabled, CShort(AlarmNo - 1), CShort(AlarmNo - 1)) = 0 Then
            ValueNoPrefix = ""
            Return ""
        End If

        If AlarmNo > 16 Then AlarmNo -= 16

        ' ValueNoPrefix gets "1" or "0" next to the localized on or off text, so callers can
        ' compare it without depending on the language.
        If Decode_Bit(ValueHex, CShort(AlarmNo - 1), CShort(AlarmNo - 1)) = 1 Then
            ValueNoPrefix = "1"
            Return ResLang.GetString("Res35_Alarms_On")
        Else
            ValueNoPrefix = "0"
            Return ResLang.GetString("Res35_Alarms_Off")
        End If

    End Function

    ''' <summary>
    ''' Returns the event count as decimal text, or an empty string when the alarm's enable bit is
    ''' clear.
    ''' </summary>
    Public Function DecodeMeas_AlarmEvents(ByVal ValueHex As String, ByVal AlarmNo As Byte, ByVal RegEnabled As String) As String


        If Decode_Bit(RegEnabled, CShort(AlarmNo - 1), CShort(AlarmNo - 1)) = 0 Then
            Return ""
        End If

        Return CLng("&H" + ValueHex)
    End Function

    ''' <summary>
    ''' The high word counts days and the low word minutes since the reset. Both are taken back from
    ''' the current clock, so the result moves with Now and is only accurate to the minute.
    ''' </summary>
    Public Function DecodeMeas_AlarmResetDT(ByVal ValueHex As String) As String
        Dim Days As Integer
        Dim Minutes As Short
        Dim DT As Date
        Dim dm As Long
        Dim v As String

        Days = CInt("&H" + Left(ValueHex, 4))
        Minutes = CShort("&H" + Right(ValueHex, 4))

        DT = DateAdd(DateInterval.Day, -Days, Now)
        DT = DateAdd(DateInterval.Minute, -Minutes, DT)

        v = Format(DT, "d.M.yyyy HH:mm")
        ' LastAlarmResetText is empty only on the first call; after that it holds the previous result.
        If LastAlarmResetText = "" Then LastAlarmResetText = v

        ' A new result within one minute of the previous one returns the previous text, so
        ' repeated reads do not shift by a minute as the clock passes a minute boundary.
        dm = Math.Abs(DateDiff(DateInterval.Minute, CDate(v), CDate(LastAlarmResetText)))

        If dm <= 1 Then
            Return LastAlarmResetText
        Else
            LastAlarmResetText = v
            Return LastAlarmResetText
        End If

    End Function
#End Region

#Region "Decode Input & Output"
    ''' <summary>
    ''' ValueHex is a signed percentage in hundredths. Flag is either a plain number or a one-letter
    ''' IO_Types key followed by the channel number, and Unit is set for the caller (empty when none
    ''' applies).
    ''' </summary>
    Public Function DecodeMeas_InputOutput(ByVal ValueHex As String, ByVal Flag As String, ByVal SettObj As ObjMainSettings, ByRef Unit As String) As String
        Dim ValueDec As Double
        Dim NoInput As Short
        Dim MaxRange As Short

        ValueDec = Decode_SignedInteger(CInt("&H" & ValueHex)) / 100
        NoInput = 0
        MaxRange = 0

        ' "A3" splits into Flag "A" and channel 3. A numeric Flag keeps the whole text as the key
        ' and also uses it as the channel.
        If IsNumeric(Flag) Then
            NoInput = CShort(Flag)
        Else
            NoInput = Right(Flag, Flag.Length - 1)
            Flag = Left(Flag, 1)
        End If

        Unit = ""
        If Not SettObj.IO_Types.Items.ContainsKey(Flag) Then Return "-"

        Dim RangeAI As Byte
        Select Case SettObj.IO_Types.Items.Item(Flag).Text
            Case "AnalogueOutput", "AnalogueOutput_4"

                'range index
                RangeAI = 3
                ' The range index defaults to 3 and is replaced by the channel's O_An _Type
                ' setting when one exists.
                If SettObj.Settings.ContainsKey("O_An" & NoInput & "_Type") Then
                    RangeAI = SettObj.Settings("O_An" & NoInput & "_Type").Reg("1").New_ValueDec
                End If

                ' The four-channel output whose type key is 5 always uses range 3, whatever the
                ' setting says.
                If SettObj.IO_Types.Items.Item(Flag).Text = "AnalogueOutput_4" And SettObj.IO_Types.Items.Item(Flag).Key = 5 Then
                    RangeAI = 3
                End If


                ' Indexes 0 and 4 give full scale 1, 1 gives 5, 2 and 5 give 10, and 3 gives 20.
                ' Indexes 0-3 are mA and 4-5 are V.
                Select Case RangeAI
                    Case 0, 4
                        MaxRange = 1
                    Case 1
                        MaxRange = 5
                    Case 2, 5
                        MaxRange = 10
                    Case 3
                        MaxRange = 20
                End Select

                Select Case RangeAI
                    Case 0 To 3
                        Unit = ResLang.GetString("Res26_Unit_mA")
                    Case 4 To 5
                        Unit = ResLang.GetString("Res26_Unit_V")
                End Select

                ' The four-channel output has no channels above 4, so those show "-" with no unit.
                If SettObj.IO_Types.Items.Item(Flag).Text = "AnalogueOutput_4" And NoInput > 4 Then
                    'ustpiplim
                    Unit = ""
                    Return "-"
                End If

                ' The percentage is applied to full scale: "1388" (5000) is 50.00 %, and with
                ' range 3 that gives 20*50/100 = 10.00.
                Return Fmt(MaxRange * ValueDec / 100, 2)

            Case "PulseOutput", "RelayOutput"
                'MaxRange: 0 - OnOff; 1-4 - Value; 9999 - no value or unknown

                RangeAI = 0
                ' Pulse outputs default to a value index of 1 and relays to 0, and the channel's
                ' O_PO _Cnt7 setting overrides both. Indexes 1-4 show a percentage and anything
                ' else an on/off state.
                If SettObj.IO_Types.Items.Item(Flag).Text = "PulseOutput" Then RangeAI = 1
                If SettObj.Settings.ContainsKey("O_PO" & NoInput & "_Cnt7") Then
                    RangeAI = SettObj.Settings("O_PO" & NoInput & "_Cnt7").Reg("1").New_ValueDec
                End If

                If RangeAI > 0 And RangeAI < 5 Then
                    Unit = ResLang.GetString("Res01_00_Percent")
                    Return Fmt(ValueDec, 2)
                Else
                    If ValueDec <> 0 Then ValueDec = 1
                    Return MySMA.ComboSettings.Item("cbx_OnOff").Item(ValueDec).Text
                End If

            Case "AnalogueInput"
                ' Inputs 2 and 4 show "-" when the input before them has InputType 3 with function
                ' 2, 3, 6 or 7.
                If NoInput = 2 Or NoInput = 4 Then
                    If SettObj.Proc100.AnalogueInputs.ContainsKey(NoInput - 1) AndAlso SettObj.Proc100.AnalogueInputs(CStr(NoInput - 1)).InputType = 3 Then


                        Dim Io As Byte = SettObj.Proc100.AnalogueInputs(CStr(NoInput - 1)).InputFunction
                        If Io = 2 Or Io = 3 Or Io = 6 Or Io = 7 Then Return "-"
                    End If


                End If

                ' Procent2Value uses the entry built by Decode_AnalogueInput, so that setting must
                ' have been decoded before live values can be shown.
                Dim valueSingle As Single = SettObj.Proc100.AnalogueInputs(CStr(NoInput)).Procent2Value(ValueDec)
                Dim cct As String = CStr(valueSingle)
                Dim unitSave As String = SettObj.Proc100.Units.Items("AnalogueInput" & NoInput).Text
                ' Polynomial type 1 passes the value and unit through AutoPredpona1, with cct and
                ' unitSave as its output arguments.
                If SettObj.Proc100.AnalogueInputs(CStr(NoInput)).PolinomType = 1 Then
                    AutoPredpona1(valueSingle * 10 ^ -SettObj.Proc100.AnalogueInputs(CStr(NoInput)).Exponent, SettObj.Proc100.AnalogueInputs(CStr(NoInput)).Exponent, SettObj.Proc100.Units.Items("AnalogueInput" & NoInput).Text, cct, unitSave)
                End If
                Unit = unitSave
                Return cct


            Case "COM2"
                ' The type's Key minus 16 picks the communication label.
                Return MySMA.ComboSettings.Item("cbx_Comm").Item(SettObj.IO_Types.Items.Item(Flag).Key - 16).Text

            Case "Extender"
                Return MySMA.ComboSettings.Item("cbx_Comm").Item(2).Text

            Case "WatchdogOutput", "RelayOutput_8", "PulseInput", "TarifInput", "DigitalInput", "DigitalInput_8"
                ' Digital channels are on/off only: any nonzero value shows entry 1 of cbx_OnOff.
                If ValueDec <> 0 Then ValueDec = 1
                Return MySMA.ComboSettings.Item("cbx_OnOff").Item(ValueDec).Text

            Case Else
                Return "-"
        End Select


    End Function
#End Region

#Region "Qulity Reports"
    ''' <summary>
    ''' With no quality standard configured, only the prefix is returned. Otherwise the report
    ''' number counts periods of 7*Q_Period days from January 1 of the end date's year, plus 1 and
    ''' shown with two digits, then "/" and the year.
    ''' </summary>
    Public Function DecodeMeas_Q_ReportNumber(ByVal ValueHex As String, ByVal SettObj As ObjMainSettings) As String
        Dim addPrefix As String, PredpDat As Date
        Dim LetC As Date
        addPrefix = ResLang.GetString("Res60_MeasRes_Report") & ": "

        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return addPrefix
        End If

        PredpDat = Decode_DateT10(Mid(ValueHex, 1, 4), Mid(ValueHex, 5, 4))
        LetC = DateSerial(Year(PredpDat), 1, 1)

        ' The "d" interval counts plain days, so vbSunday has no effect here: day 15 with Q_Period
        ' 1 gives 15\7+1 = 3, shown as "03".
        Return addPrefix & Format(DateDiff("d", LetC, PredpDat, vbSunday) \ (7 * SettObj.Settings("Q_Period").Reg("1").New_ValueDec) + 1, "00") & "/" & Year(PredpDat)
    End Function
    Public Function DecodeMeas_Q_StartDate(ByVal ValueHex As String, ByVal SettObj As ObjMainSettings) As String
        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return ""
        End If

        ' Characters 9-16 hold the start date, while the end date and report number use characters
        ' 1-8.
        Return Decode_DateT10(Mid(ValueHex, 9, 4), Mid(ValueHex, 13, 4))
    End Function
    Public Function DecodeMeas_Q_EndDate(ByVal ValueHex As String, ByVal SettObj As ObjMainSettings) As String
        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return ""
        End If

        Return Decode_DateT10(Mid(ValueHex, 1, 4), Mid(ValueHex, 5, 4))
    End Function
    Public Function DecodeMeas_Q_Status(ByVal ValueHex As String, ByVal SettObj As ObjMainSettings) As String
        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return ""
        End If

        ' The status byte is the index into cbx_Qstatus.
        Return MySMA.ComboSettings.Item("cbx_Qstatus").Item(CByte("&H" & ValueHex)).Text
    End Function
    ''' <summary>
    ''' Without Flag, any nonzero word passes as result 1. With Flag, the given bit is used, but
    ''' only when the Flag setting exists with a channel choice of 2 or more in register 2.
    ''' </summary>
    Public Function DecodeMeas_Q_Compliance(ByVal ValueHex As String, ByVal Bit As String, ByVal Flag As String, ByVal SettObj As ObjMainSettings) As String
        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return ""
        End If

        Dim Tip As Integer
        If Flag = "" Then
            Tip = CInt("&H" & ValueHex)
            If Tip > 0 Then Tip = 1
        Else
            Tip = Decode_Bit(ValueHex, CShort(Bit), CShort(Bit))
            If Not SettObj.Settings.ContainsKey(Flag) Then Return ""
            If SettObj.Settings(Flag).Reg("2").New_ValueDec < 2 Then Return ""
        End If

        Return MySMA.ComboSettings.Item("cbx_Result").Item(Tip).Text
    End Function
    ''' <summary>
    ''' Two 16-bit halves hold the channel values. Flag's setting picks the channel layout from
    ''' register 2 and percent display from Action1_Flag; without it the code uses channel 1 in
    ''' percent.
    ''' </summary>
    Public Function DecodeMeas_Q_Data(ByVal ValueHex As String, ByVal Bit As String, ByVal Flag As String, ByVal SettObj As ObjMainSettings) As String
        If SettObj.Settings("Q_Standard").Reg("1").New_ValueDec = 0 Then
            Return ""
        End If

        Dim v1 As String
        Dim v2 As String

        Dim ChID As Byte = 1
        Dim Percent As String = "True"
        If SettObj.Settings.ContainsKey(Flag) Then
            ChID = SettObj.Settings(Flag).Reg("2").New_ValueDec
            Percent = SettObj.Settings(Flag).Action1_Flag
        End If
        v1 = CInt("&H" & Left(ValueHex, 4))
        v2 = CInt("&H" & Right(ValueHex, 4))

        If Percent = "True" Then
            ' Percent values are hundredths: "01F4" (500) shows as 5.00 followed by the percent
            ' text.
            v1 = Format(CDbl(v1) / 100, "##0.00")
            v1 = v1 & " " & ResLang.GetString("Res01_00_Percent")
            v2 = Format(CDbl(v2) / 100, "##0.00")
            v2 = v2 & " " & ResLang.GetString("Res01_00_Percent")
        Else
            v1 = Fmt(CDbl(v1), 0)
            v2 = Fmt(CDbl(v2), 0)
        End If

        ' Layouts 1 and 2 show the first half only, 3 shows first then second, 4 shows second then
        ' first, and any other value gives "".
        Select Case ChID
            Case 1, 2 ' "1. kanal", "2. kanal"
                Return v1
            Case 3 ' "1. kanal / 2. kanal"
                Return v1 & " / " & v2
            Case 4 '"2. kanal / 1. kanal"
                Return v2 & " / " & v1
            Case Else
                Return ""
        End Select

    End Function

#End Region


    ''' <summary>
    ''' Reads the hex word as seconds after the Unix epoch and shows it as short date plus long
    ''' time. Values at or below 978220800 show "-".
    ''' </summary>
    Public Function DecodeMeas_UnixTime(ByVal ValueHex As String) As String
        Dim epoch As Long
        Dim epochTime As DateTime
        Dim date1970 As New DateTime(1970, 1, 1, 0, 0, 0)
        epoch = CLng("&H" & ValueHex)
        If epoch <= 978220800 Then Return "-"
        epochTime = date1970.AddSeconds(epoch)
        Return Format(epochTime, "Short Date") & " " & Format(epochTime, "Long Time")

    End Function
    ''' <summary>
    ''' The first eight hex digits and the last eight are two Unix second counts. The result shows
    ''' their difference as a signed hours, minutes and seconds text.
    ''' </summary>
    Public Function DecodeMeas_UnixTimeOffset(ByVal ValueHex As String) As String
        Dim Hrs, Mnt As Short
        Dim offset As Long
        Dim nowUnix, nowOffset As Long
        Dim prm As String

        nowUnix = CLng("&H" & Left(ValueHex, 8))
        nowOffset = CLng("&H" & Right(ValueHex, 8))

        ' If either count is at or below 978220800, or they differ by a day (86400 seconds) or
        ' more, a fixed "> 1" text with a time unit is returned.
        If nowUnix <= 978220800 Or nowOffset <= 978220800 Then Return "> 1 " + ResLang.GetString("Res12_Time_11")
        offset = nowUnix - nowOffset
        If Math.Abs(offset) >= 86400 Then Return "> 1 " + ResLang.GetString("Res12_Time_11")

        prm = "+ "
        If offset < 0 Then prm = "- "
        offset = Math.Abs(offset)
        ' The difference is split into whole hours, minutes and seconds: -3725 gives "- " with 1
        ' hour, 2 minutes and 5 seconds. Zero hours or zero minutes drop the larger units.
        Hrs = offset \ 3600
        offset -= Hrs * 3600
        Mnt = offset \ 60
        offset -= Mnt * 60
        If Hrs > 0 Then
            Return prm & Hrs & ResLang.GetString("Res12_Time_10") & " " & Mnt & ResLang.GetString("Res12_Time_07") & " " & offset & ResLang.GetString("Res12_Time_03")
        ElseIf Mnt > 0 Then
            Return prm & Mnt & ResLang.GetString("Res12_Time_07") & " " & offset & ResLang.GetString("Res12_Time_03")
        Else
            Return prm & CStr(offset) & ResLang.GetString("Res12_Time_03")
        End If

    End Function
    ''' <summary>
    ''' The status word is the key into cbx_SyncStat; unlike the two lookups below, a missing key is
    ''' not caught here.
    ''' </summary>
    Public Function DecodeMeas_SyncStatus(ByVal ValueHex As String) As String
        Return MySMA.ComboSettings.Item("cbx_SyncStat").Item(Val("&H" & ValueHex)).Text
    End Function
    Public Function DecodeMeas_CRCStatus(ByVal ValueHex As String) As String
        Try
            ' A missing or unreadable status gives an empty string.
            Return MySMA.ComboSettings.Item("cbx_CrcStat").Item(Val("&H" & ValueHex)).Text
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function DecodeMeas_RelayStatus(ByVal ValueHex As String) As String
        Try
            ' Here a failed lookup shows the localized error word instead of an empty string.
            Return MySMA.ComboSettings.Item("cbx_ExRelStat").Item(Val("&H" & ValueHex)).Text
        Catch ex As Exception
            Return ResLang.GetString("Res01_00_Error")
        End Try
    End Function
End Module
