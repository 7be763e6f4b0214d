Imports System.Globalization
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text

''' <summary>
''' Shared helpers: numbers with unit prefixes, input checks, combo box lookups, bits and text
''' fields, the device code page, Jet SQL dates and the engineering conversions.
''' </summary>
Public Module Funkcije

    ''' <summary>
    ''' Device texts are single bytes in the Central European code page.
    ''' </summary>
    Private ReadOnly DeviceCodePage As Encoding = Encoding.GetEncoding(1250)

#Region "Numbers and prefixes"

    ''' <summary>
    ''' Rounds to Decimals places and groups the thousands in the current culture:
    ''' Fmt(1234.567, 2) gives "1,234.57" in English.
    ''' </summary>
    Public Function Fmt(ByVal Value As Double, Optional ByVal Decimals As Integer = 0) As String
        Return FormatNumber(Value, Decimals)
    End Function

    ''' <summary>
    ''' Division that gives 0 instead of failing when B is 0.
    ''' </summary>
    Public Function Deli(ByVal A As Double, ByVal B As Double) As Double
        If B = 0 Then Return 0
        Return A / B
    End Function

    ''' <summary>
    ''' Number typed in a text box; anything that is not a number counts as 0.
    ''' </summary>
    Public Function Var2Sng(ByVal Text As String) As Single
        If IsNumeric(Text) Then Return CSng(Text)
        Return 0
    End Function

    ''' <summary>
    ''' Decimals needed to write Value exactly, to 15 significant digits: 12.345 gives 3.
    ''' </summary>
    Public Function NumberOfDecimalPlaces(ByVal Value As Double) As Short
        Try
            Dim Text As String = CDec(Value).ToString(CultureInfo.InvariantCulture)
            If Text.IndexOf(".") < 0 Then Return 0
            Return Text.Length - Text.IndexOf(".") - 1
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Power of ten, a multiple of three, of the prefix that suits Value: 1500 gives 3 and 0.02
    ''' gives -3. Zero gives 0; the result stays between pico (-12) and exa (18).
    ''' </summary>
    Public Function AutoExponent(ByVal Value As Double) As Short
        If Value = 0 Then Return 0
        Return LimitPrefix(3 * Math.Floor(Math.Floor(Math.Log10(Math.Abs(Value)) + 0.000000001) / 3))
    End Function

    ''' <summary>
    ''' Writes Value * 10^Exp with a unit prefix. Exp 33 means Value is already the quantity and the
    ''' prefix follows its size (1500 gives "1.5 k"). Any other Exp fixes the prefix to the next
    ''' multiple of three at or above Exp, so every value given with the same Exp shares one prefix:
    ''' counter 40005 with Exp -2 gives "400.05", with Exp 1 "400.05 k". ValueText receives the
    ''' number, UnitText the prefix and Unit, Exponent the power of ten that turns the quantity into
    ''' the written number (-3 for kilo). At most three decimals are written.
    ''' </summary>
    Public Function AutoPredpona(ByVal Value As Double, ByVal Exp As Short, ByVal Unit As String,
                                 Optional ByRef ValueText As String = "", Optional ByRef UnitText As String = "",
                                 Optional ByRef Exponent As Short = 0) As String
        Dim PrefixExp As Integer
        If Exp = 33 Then
            PrefixExp = AutoExponent(Value)
            Exp = 0
        Else
            PrefixExp = LimitPrefix(3 * Math.Ceiling(Exp / 3))
        End If

        Dim Scaled As Double = Value * 10 ^ (Exp - PrefixExp)
        ValueText = Fmt(Scaled, Math.Min(NumberOfDecimalPlaces(Scaled), 3))
        UnitText = PrefixText(PrefixExp) & Unit
        Exponent = -PrefixExp
        Return Trim(ValueText & " " & UnitText)
    End Function

    ''' <summary>
    ''' AutoPredpona for values that always come with their exponent (analogue inputs).
    ''' </summary>
    Public Function AutoPredpona1(ByVal Value As Double, ByVal Exp As Short, ByVal Unit As String,
                                  ByRef ValueText As String, ByRef UnitText As String) As String
        Return AutoPredpona(Value, Exp, Unit, ValueText, UnitText)
    End Function

    ''' <summary>
    ''' Divides Value by the prefix that Exp names, counted towards zero in steps of three: Exp 4
    ''' gives kilo, -4 gives milli and -1 none, so -Exp undoes Exp. UnitText receives the prefix and
    ''' Unit. Zaokrozi writes the number with at most three decimals; otherwise it is returned whole.
    ''' </summary>
    Public Function FixnaPredpona(ByVal Value As Double, ByVal Exp As Short, ByVal Unit As String,
                                  ByRef UnitText As String, ByVal Zaokrozi As Boolean) As String
        Dim PrefixExp As Integer = LimitPrefix(3 * Fix(Exp / 3))
        Dim Scaled As Double = Value / 10 ^ PrefixExp
        UnitText = PrefixText(PrefixExp) & Unit
        If Zaokrozi Then Return Fmt(Scaled, Math.Min(NumberOfDecimalPlaces(Scaled), 3))
        Return CStr(Scaled)
    End Function

    ''' <summary>
    ''' File size in KB below one MB, otherwise in MB, with one decimal.
    ''' </summary>
    Public Function AutoPredponaByte(ByVal Bytes As Double) As String
        If Bytes < 1048576 Then Return Fmt(Bytes / 1024, 1) & " " & ResLang.GetString("Res33_Memory_KB")
        Return Fmt(Bytes / 1048576, 1) & " " & ResLang.GetString("Res33_Memory_MB")
    End Function

    ''' <summary>
    ''' Energy counter exponent of an MI7150, which has no E_Exp setting. RV holds the raw registers
    ''' I_V_Calib, I_A_Calib (tenths), C_V_Prim, C_V_Sec and C_A_Prim, two characters each. The
    ''' counter counts in 10^Exp Wh, chosen so that one hour at nominal three-phase power
    ''' 3 * U * I adds 1000 to 9999: 230 V and 5 A give 0.
    ''' </summary>
    Public Function RacEXP(ByVal RV As String) As Short
        Dim Reg(4) As Double
        For i = 0 To 4
            Reg(i) = DecodeSettMeas.DecodeT1(Mid(RV, 2 * i + 1, 2))
        Next
        Dim Power As Double = 3 * Deli(Reg(2), Reg(3)) * Reg(0) * Reg(4)
        If Power <= 0 Then Return 0
        Return Math.Floor(Math.Log10(Power) + 0.000000001) - 3
    End Function

    Private Function LimitPrefix(ByVal PrefixExp As Integer) As Integer
        Return Math.Max(-15, Math.Min(18, PrefixExp))
    End Function

    ''' <summary>
    ''' Res75_Prefix_All has one character per power of 1000 from femto up, with the blank for no
    ''' prefix sixth, the layout DecodeMeas_T5 reads.
    ''' </summary>
    Private Function PrefixText(ByVal PrefixExp As Integer) As String
        Return Trim(Mid(ResLang.GetString("Res75_Prefix_All"), PrefixExp \ 3 + 6, 1))
    End Function

#End Region

#Region "Checks"

    ''' <summary>
    ''' True when Value is a number from Min to Max with at most DecMest decimals. No message is
    ''' shown; the callers show their own. Flag, the setting's Flag1, does not change the check.
    ''' </summary>
    Public Function Preveri_Min_Max(ByVal Value As String, ByVal Min As Double, ByVal Max As Double,
                                    ByVal DecMest As Short, ByVal Flag As String) As Boolean
        If Not IsNumeric(Value) Then Return False
        Dim Number As Double = CDbl(Value)
        If Number < Min Or Number > Max Then Return False
        Return NumberOfDecimalPlaces(Number) <= DecMest
    End Function

    ''' <summary>
    ''' Preveri_Min_Max while typing: the box turns pink while its text fails.
    ''' </summary>
    Public Function Preveri_Min_Max2(ByVal Value As String, ByVal Min As Double, ByVal Max As Double,
                                     ByVal DecMest As Short, ByVal Gradnik As TextBox) As Boolean
        Dim Vredu As Boolean = Preveri_Min_Max(Value, Min, Max, DecMest, "")
        If Vredu Then
            Gradnik.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            Gradnik.BackColor = Color.LightPink
        End If
        Return Vredu
    End Function

    ''' <summary>
    ''' Transformer values are stored as exponent integers (Code_ExponentInteger) in units of
    ''' 10^-DecMest, so above 15999 units only every 10th, 100th or 1000th value fits. Other values
    ''' show the range, step and nearest value that fit and return False.
    ''' </summary>
    Public Function Preveri_Upr(ByVal Value As String, ByVal DecMest As Short) As Boolean
        Return PreveriKorak(CDbl(Value), 10 ^ -DecMest)
    End Function

    ''' <summary>
    ''' MI7140 keeps the secondary voltage in tenths of a volt.
    ''' </summary>
    Public Function Preveri_Usek(ByVal Value As String) As Boolean
        Return PreveriKorak(CDbl(Value), 0.1)
    End Function

    ''' <summary>
    ''' MI7140 keeps the primary current as a whole multiple of the calibration current.
    ''' </summary>
    Public Function Preveri_Ipr(ByVal Value As String, ByVal CalibCurrent As Short) As Boolean
        If CalibCurrent <= 0 Then Return True
        Return PreveriKorak(CDbl(Value), CalibCurrent)
    End Function

    Private Function PreveriKorak(ByVal Value As Double, ByVal Unit As Double) As Boolean
        Dim Units As Double = Math.Round(Value / Unit, 6)
        Dim Korak As Double = 1
        Dim Spodaj As Double = 0
        Do While Units / Korak > 15999
            Spodaj = 16000 * Korak
            Korak *= 10
        Loop
        If Units = Math.Round(Units / Korak) * Korak Then Return True
        MsgNapacenVnos_Predlog(Spodaj * Unit, 15999 * Korak * Unit, Korak * Unit, Math.Round(Units / Korak) * Korak * Unit)
        Return False
    End Function

    ''' <summary>
    ''' Four numbers 0 to 255 separated by dots. With DovoliDHCP the DHCP text is accepted too.
    ''' </summary>
    Public Function PreveriIP_Address(ByVal Value As String, ByVal DovoliDHCP As Boolean) As Boolean
        If DovoliDHCP AndAlso Value = ResLang.GetString("Res31_Comm_DHCP") Then Return True
        Dim Dele() As String = Split(Value & "", ".")
        If Dele.Length <> 4 Then Return False
        For Each Del As String In Dele
            Dim B As Byte
            If Not Byte.TryParse(Del, NumberStyles.None, CultureInfo.InvariantCulture, B) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' A port the instrument reserves asks the user, and only Yes keeps it.
    ''' </summary>
    Public Function CheckReservedIP_Ports(ByVal Port As Integer) As Boolean
        Select Case Port
            Case 1 To 1024, 14000 To 14009, 9999, 30704, 30718
                Return MsgRezerviranIPport()
        End Select
        Return True
    End Function

    ''' <summary>
    ''' True when Text has a control character or one the device code page cannot hold.
    ''' </summary>
    Public Function InvalidCharacters(ByVal Text As String) As Boolean
        Text = Text & ""
        For Each C As Char In Text
            If AscW(C) < 32 Then Return True
        Next
        Return DeviceCodePage.GetString(DeviceCodePage.GetBytes(Text)) <> Text
    End Function

    ''' <summary>
    ''' A name usable as a file name and as a table name: not blank and none of \ / : * ? " &lt; &gt;
    ''' | [ ] or control characters. ShowMessage shows the invalid-name message on failure.
    ''' </summary>
    Public Function IsValidTableName(ByVal Name As String, ByVal ShowMessage As Boolean) As Boolean
        Dim Valid As Boolean = Trim(Name & "") <> ""
        For Each C As Char In Name & ""
            If AscW(C) < 32 Or "\/:*?""<>|[]".IndexOf(C) >= 0 Then Valid = False
        Next
        If Not Valid And ShowMessage Then MsgInvalidFileName()
        Return Valid
    End Function

    ''' <summary>
    ''' True when Naslov, masked with Maska, is on the subnet of an IPv4 address of this
    ''' computer.
    ''' </summary>
    Public Function IsIpAddressOnSubnet1(ByVal Naslov As String, ByVal Maska As String) As Boolean
        Dim Ip, Mask As IPAddress
        If Not IPAddress.TryParse(Naslov, Ip) Or Not IPAddress.TryParse(Maska, Mask) Then Return False
        Dim IpBytes() As Byte = Ip.GetAddressBytes, MaskBytes() As Byte = Mask.GetAddressBytes
        If IpBytes.Length <> 4 Or MaskBytes.Length <> 4 Then Return False

        For Each Adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            For Each Local As UnicastIPAddressInformation In Adapter.GetIPProperties.UnicastAddresses
                Dim LocalBytes() As Byte = Local.Address.GetAddressBytes
                If LocalBytes.Length <> 4 Then Continue For
                Dim Same As Boolean = True
                For i = 0 To 3
                    If (LocalBytes(i) And MaskBytes(i)) <> (IpBytes(i) And MaskBytes(i)) Then Same = False
                Next
                If Same Then Return True
            Next
        Next
        Return False
    End Function

#End Region

#Region "Controls"

    ''' <summary>
    ''' Selects the item whose Key (or text, for plain items) equals Key; no match leaves the
    ''' selection as it is.
    ''' </summary>
    Public Sub SetCombo(ByVal Combo As ComboBox, ByVal Key As Object)
        For Each Item As Object In Combo.Items
            If ComboKey(Item) = CStr(Key) Then
                Combo.SelectedItem = Item
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The ComboItem of Items whose Key equals Key, compared as text, or Nothing.
    ''' </summary>
    Public Function GetComboObject(ByVal Items As IEnumerable, ByVal Key As Object) As ComboItem
        For Each Item As Object In Items
            If ComboKey(Item) = CStr(Key) Then Return Item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Position, from 1, of the item whose Key equals Key; 0 when none does.
    ''' </summary>
    Public Function GetComboIndex(ByVal Items As IEnumerable, ByVal Key As Object) As Integer
        Dim Index As Integer = 0
        For Each Item As Object In Items
            Index += 1
            If ComboKey(Item) = CStr(Key) Then Return Index
        Next
        Return 0
    End Function

    Private Function ComboKey(ByVal Item As Object) As String
        If TypeOf Item Is ComboItem Then Return CStr(CType(Item, ComboItem).Key)
        Return Item.ToString
    End Function

    ''' <summary>
    ''' True when bit number Key is set in the hex mask Flags: ("33", 4) is True, ("33", 2) False.
    ''' </summary>
    Public Function AddToCombo(ByVal Flags As String, ByVal Key As Short) As Boolean
        Return DecodeSettMeas.Decode_Bit(Flags, Key, Key) = 1
    End Function

    ''' <summary>
    ''' Gives the control the focus and selects its whole text.
    ''' </summary>
    Public Sub OznaciGradnik(ByVal Gradnik As Control)
        Gradnik.Select()
        Gradnik.Focus()
        If TypeOf Gradnik Is TextBoxBase Then CType(Gradnik, TextBoxBase).SelectAll()
        If TypeOf Gradnik Is ComboBox Then CType(Gradnik, ComboBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Path shortened to Dolzina characters by replacing its middle with "...", keeping the
    ''' drive and the end: "C:\...\Data\file.dd2".
    ''' </summary>
    Public Function DatotekaKratkoIme(ByVal Pot As String, ByVal Dolzina As Integer) As String
        Pot = Pot & ""
        If Pot.Length <= Dolzina Then Return Pot
        Return Left(Pot, 3) & "..." & Right(Pot, Math.Max(Dolzina - 6, 0))
    End Function

    ''' <summary>
    ''' Time left as hours, minutes and seconds, leaving out leading zero units.
    ''' </summary>
    Public Function FormatTimeStatus(ByVal Seconds As Integer) As String
        Dim Time As TimeSpan = TimeSpan.FromSeconds(Math.Max(Seconds, 0))
        Dim H As Integer = Math.Floor(Time.TotalHours)
        If H > 0 Then Return H & ResLang.GetString("Res12_Time_10") & " " & Time.Minutes & ResLang.GetString("Res12_Time_07") & " " & Time.Seconds & ResLang.GetString("Res12_Time_03")
        If Time.Minutes > 0 Then Return Time.Minutes & ResLang.GetString("Res12_Time_07") & " " & Time.Seconds & ResLang.GetString("Res12_Time_03")
        Return Time.Seconds & ResLang.GetString("Res12_Time_03")
    End Function

#End Region

#Region "Bits, fields and encodings"

    ''' <summary>
    ''' Sets bit Bit of Value when Vklopi is not 0 and clears it when it is.
    ''' </summary>
    Public Sub VkljuciBit(ByRef Value As Long, ByVal Bit As Integer, ByVal Vklopi As Integer)
        If Vklopi <> 0 Then
            Value = Value Or (1L << Bit)
        Else
            Value = Value And Not (1L << Bit)
        End If
    End Sub

    ''' <summary>
    ''' Takes fields off the front of Niz: returns field Polje (the first by default) and leaves in
    ''' Niz what follows its separator. Without a separator the rest is the field and Niz becomes
    ''' empty, so "10.1.2.3" gives "10", "1", "2", "3" on four calls.
    ''' </summary>
    Public Function IzlusciNiz(ByVal Locilo As String, ByRef Niz As String, Optional ByVal Polje As Integer = 1) As String
        Dim Field As String = ""
        For i = 1 To Polje
            Dim Pos As Integer = InStr(Niz, Locilo)
            If Pos = 0 Then
                Field = Niz & ""
                Niz = ""
            Else
                Field = Left(Niz, Pos - 1)
                Niz = Mid(Niz, Pos + Len(Locilo))
            End If
        Next
        Return Field
    End Function

    ''' <summary>
    ''' Count bytes from Start as a string of one character per byte.
    ''' </summary>
    Public Function BitArray2Unicode(ByVal Bytes() As Byte, ByVal Start As Integer, ByVal Count As Integer) As String
        Dim Text As New StringBuilder(Count)
        For i = Start To Math.Min(Start + Count, Bytes.Length) - 1
            Text.Append(ChrW(Bytes(i)))
        Next
        Return Text.ToString
    End Function

    ''' <summary>
    ''' One byte per character, the low eight bits of its code.
    ''' </summary>
    Public Function Unicode2BitArray(ByVal Text As String) As Byte()
        Text = Text & ""
        Dim Bytes(Text.Length - 1) As Byte
        For i = 0 To Text.Length - 1
            Bytes(i) = AscW(Text(i)) And &HFF
        Next
        Return Bytes
    End Function

    ''' <summary>
    ''' Bytes Start to Konec, both included, as two upper-case hex digits each.
    ''' </summary>
    Public Function ByteArray2Hex(ByVal Bytes() As Byte, ByVal Start As Integer, ByVal Konec As Integer) As String
        Dim Text As New StringBuilder
        For i = Start To Konec
            Text.Append(Bytes(i).ToString("X2"))
        Next
        Return Text.ToString
    End Function

    ''' <summary>
    ''' Each character of a register string as two hex digits: "A" & Chr(1) gives "4101".
    ''' </summary>
    Public Function Ascii2Hex(ByVal Text As String) As String
        Return ByteArray2Hex(Unicode2BitArray(Text), 0, Len(Text) - 1)
    End Function

    ''' <summary>
    ''' Text read from the device (one character per byte) decoded with the device code page.
    ''' </summary>
    Public Function Unicode2CodePage(ByVal Text As String) As String
        Return DeviceCodePage.GetString(Unicode2BitArray(Text))
    End Function

    ''' <summary>
    ''' Text to write to the device: its code page bytes, one character per byte.
    ''' </summary>
    Public Function CodePage2Unicode(ByVal Text As String) As String
        Dim Bytes() As Byte = DeviceCodePage.GetBytes(Text & "")
        Return BitArray2Unicode(Bytes, 0, Bytes.Length)
    End Function

    ''' <summary>
    ''' Text cut or padded with spaces to Size characters.
    ''' </summary>
    Public Function StringFixSize(ByVal Text As String, ByVal Size As Integer) As String
        Return Left(Text & Space(Size), Size)
    End Function

    ''' <summary>
    ''' Base64 of the UTF-8 text, as the device passwords are kept in the my-devices file.
    ''' </summary>
    Public Function Base64Encode(ByVal Text As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(Text & ""))
    End Function

    Public Function Base64Decode(ByVal Text As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(Text & ""))
    End Function

    ''' <summary>
    ''' "Yes" for True and an empty text for False, as in the flagged column.
    ''' </summary>
    Public Function BoolToText(ByVal Value As Boolean) As String
        If Value Then Return ResLang.GetString("Res90_010_Yes")
        Return ""
    End Function

#End Region

#Region "Dates"

    ''' <summary>
    ''' Jet SQL date literal, culture independent: #01/31/2024 13:05:00#.
    ''' </summary>
    Public Function Date2SQL(ByVal Datum As Date) As String
        Return "#" & Datum.ToString("MM/dd/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "#"
    End Function

    ''' <summary>
    ''' Minutes as days, hours and minutes, leaving out leading zero units.
    ''' </summary>
    Public Function MinutesToTime(ByVal Minutes As Double) As String
        Dim Time As TimeSpan = TimeSpan.FromMinutes(Minutes)
        If Time.Days > 0 Then Return Time.Days & ResLang.GetString("Res12_Time_14") & ", " & Time.Hours & ResLang.GetString("Res12_Time_10") & ", " & Time.Minutes & ResLang.GetString("Res12_Time_07")
        If Time.Hours > 0 Then Return Time.Hours & ResLang.GetString("Res12_Time_10") & ", " & Time.Minutes & ResLang.GetString("Res12_Time_07")
        Return Time.Minutes & ResLang.GetString("Res12_Time_07")
    End Function

    ''' <summary>
    ''' Length of the span as hh:mm:ss, with the days in front from one day up: 26 hours give
    ''' "1.02:00:00".
    ''' </summary>
    Public Function DateDiffFormat(ByVal Zacetek As Date, ByVal Konec As Date) As String
        Dim Diff As TimeSpan = (Konec - Zacetek).Duration
        If Diff.Days > 0 Then Return Diff.ToString("d\.hh\:mm\:ss")
        Return Diff.ToString("hh\:mm\:ss")
    End Function

#End Region

#Region "Engineering"

    ''' <summary>
    ''' Temperature unit key 1 is Fahrenheit; any other key keeps Celsius.
    ''' </summary>
    Public Function Temperatura_C2F(ByVal Value As Double, ByVal Unit As Byte) As Double
        If Unit = 1 Then Return Value * 9 / 5 + 32
        Return Value
    End Function

    Public Function Temperatura_F2C(ByVal Value As Double, ByVal Unit As Byte) As Double
        If Unit = 1 Then Return (Value - 32) * 5 / 9
        Return Value
    End Function

    ' Callendar-Van Dusen coefficients of IEC 60751 for a Pt100 (R0 = 100 ohm).
    Private Const PtA As Double = 0.0039083
    Private Const PtB As Double = -0.0000005775
    Private Const PtC As Double = -0.000000000004183

    ''' <summary>
    ''' Pt100 resistance in ohms at Temperature (degrees Celsius): 0 gives 100, 100 gives 138.51.
    ''' </summary>
    Public Function PT100T2R(ByVal Temperature As Double) As Double
        Dim R As Double = 100 * (1 + PtA * Temperature + PtB * Temperature ^ 2)
        If Temperature < 0 Then R += 100 * PtC * (Temperature - 100) * Temperature ^ 3
        Return R
    End Function

    ''' <summary>
    ''' Inverse of PT100T2R: the quadratic above 100 ohm, refined by Newton steps below it.
    ''' </summary>
    Public Function PT100R2T(ByVal Resistance As Double) As Double
        Dim T As Double = (-PtA + Math.Sqrt(PtA ^ 2 - 4 * PtB * (1 - Resistance / 100))) / (2 * PtB)
        If Resistance < 100 Then
            For i = 1 To 10
                Dim Slope As Double = (PT100T2R(T + 0.001) - PT100T2R(T - 0.001)) / 0.002
                T -= (PT100T2R(T) - Resistance) / Slope
            Next
        End If
        Return T
    End Function

    ''' <summary>
    ''' Value at Procent percent of the way from Min (0 %) to Max (100 %).
    ''' </summary>
    Public Function Linear_Fun(ByVal Min As Double, ByVal Max As Double, ByVal Procent As Double) As Double
        Return Min + (Max - Min) * Procent / 100
    End Function

    ''' <summary>
    ''' Inverse of Linear_Fun: the percentage at which Value lies; 0 when Min equals Max.
    ''' </summary>
    Public Function Linear_Fun_Inverse(ByVal Min As Double, ByVal Max As Double, ByVal Value As Double) As Double
        Return Deli(Value - Min, Max - Min) * 100
    End Function

    ''' <summary>
    ''' PQDIF characteristic suffix of an energy direction: import is _POS, export _NEG, any other
    ''' text none.
    ''' </summary>
    Public Function ImpExp2PqdifIdent(ByVal DirectionText As String) As String
        If DirectionText = "" Then Return ""
        If DirectionText = ResLang.GetString("Res36_Energy_Unit_Imp") Then Return "_POS"
        If DirectionText = ResLang.GetString("Res36_Energy_Unit_Exp") Then Return "_NEG"
        Return ""
    End Function

#End Region

End Module
