Imports System.Globalization
Imports System.Threading

Public Class FunkcijeTests

    Public Sub New()
        ' Expected texts such as "1,234.57" assume invariant separators; xUnit makes a new
        ' instance for each test, so each test starts in the invariant culture.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    <Fact>
    Public Sub Prefixes_FollowSizeOrGivenExponent()
        Dim ValueText As String = "", UnitText As String = "", Exponent As Short
        ' Exp 33: the prefix follows the size and Exponent turns the value into the written number.
        Assert.Equal("1.5 kW", AutoPredpona(1500, 33, "W", ValueText, UnitText, Exponent))
        Assert.Equal(-3, Exponent)
        Assert.Equal("2.5 MW", AutoPredpona(2500000, 33, "W"))
        Assert.Equal("20 mA", AutoPredpona(0.02, 33, "A"))
        ' A given exponent fixes the prefix; a counter keeps its digits.
        Assert.Equal("400.05 Wh", AutoPredpona(40005, -2, "Wh"))
        Assert.Equal("400.05 kWh", AutoPredpona(40005, 1, "Wh"))
        AutoPredpona1(0.5, 3, "V", ValueText, UnitText)
        Assert.Equal("0.5", ValueText)
        Assert.Equal("kV", UnitText)
        ' FixnaPredpona counts towards zero, so -Exp undoes Exp.
        Assert.Equal("1.5", FixnaPredpona(1500, 4, "W", UnitText, True))
        Assert.Equal("kW", UnitText)
        Assert.Equal(1500.0, CDbl(FixnaPredpona(1.5, -4, "", "", False)))
        Assert.Equal("12.346", FixnaPredpona(12.34567, -1, "", UnitText, True))
        Assert.Equal("", UnitText)
        ' Results step in threes: 1500 gives 3, 999 stays 0, and 0.02, which is 20 × 10^-3, gives
        ' -3.
        Assert.Equal(3, AutoExponent(1500))
        Assert.Equal(0, AutoExponent(999))
        Assert.Equal(-3, AutoExponent(0.02))
    End Sub

    <Fact>
    Public Sub Numbers_RoundGroupAndDivide()
        ' Fmt rounds to the given decimals and groups thousands; with no decimals given, 12.4 is
        ' written as 12.
        Assert.Equal("1,234.57", Fmt(1234.567, 2))
        Assert.Equal("12", Fmt(12.4))
        Assert.Equal(3, NumberOfDecimalPlaces(12.345))
        Assert.Equal(0, NumberOfDecimalPlaces(100))
        Assert.Equal(0.0, Deli(5, 0))
        Assert.Equal(2.5F, Var2Sng("2.5"))
        Assert.Equal(0.0F, Var2Sng("x"))
    End Sub

    <Fact>
    Public Sub MinMax_AcceptsRangeAndDecimals_RejectsTheRest()
        ' Bounds are inclusive, as -300 passes at the minimum; more decimals than allowed, a value
        ' over the maximum, empty text and non-numbers all fail.
        Assert.True(Preveri_Min_Max("12.5", 0, 100, 1, ""))
        Assert.True(Preveri_Min_Max("-300", -300, 300, 2, ""))
        Assert.False(Preveri_Min_Max("12.55", 0, 100, 1, ""))
        Assert.False(Preveri_Min_Max("100.1", 0, 100, 1, ""))
        Assert.False(Preveri_Min_Max("", 0, 100, 0, ""))
        Assert.False(Preveri_Min_Max("abc", 0, 100, 0, ""))
        ' Values that fit the exponent integer need no message.
        Assert.True(Preveri_Upr("15999", 0))
        Assert.True(Preveri_Upr("20000", 0))
        Assert.True(Preveri_Upr("1.5", 1))
    End Sub

    <Fact>
    Public Sub Bits_SetClearAndMask()
        Dim Value As Long = 0
        ' Setting bits 7 and 0 gives 128 + 1 = 129; clearing bit 7 leaves 1.
        VkljuciBit(Value, 7, 1)
        VkljuciBit(Value, 0, 1)
        Assert.Equal(129L, Value)
        VkljuciBit(Value, 7, 0)
        Assert.Equal(1L, Value)
        Assert.True(AddToCombo("33", 4))
        Assert.False(AddToCombo("33", 2))
        Assert.False(AddToCombo("", 0))
    End Sub

    <Fact>
    Public Sub Fields_ComeOffTheFront()
        Dim Ip As String = "10.1.2.3"
        ' Each call returns the text before the first separator and cuts it and the separator from
        ' the string; when no separator remains, the rest is returned and the string is left
        ' empty.
        Assert.Equal("10", IzlusciNiz(".", Ip, 1))
        Assert.Equal("1.2.3", Ip)
        IzlusciNiz(".", Ip)
        IzlusciNiz(".", Ip)
        Assert.Equal("3", IzlusciNiz(".", Ip))
        Assert.Equal("", Ip)
        Dim Line As String = "Name" & vbLf & "kW"
        Assert.Equal("Name", IzlusciNiz(vbLf, Line, 1))
        Assert.Equal("kW", Line)
    End Sub

    <Fact>
    Public Sub Encodings_CodePageBytesAndBase64()
        ' č and ž are single bytes E8 and 9E in the device code page.
        Dim Raw As String = CodePage2Unicode("čž")
        Assert.Equal("E89E", Ascii2Hex(Raw))
        Assert.Equal("čž", Unicode2CodePage(Raw))
        ' Text the device code page can hold passes, while a character outside it and a tab
        ' control character are flagged.
        Assert.False(InvalidCharacters("Meter č"))
        Assert.True(InvalidCharacters("Meter ☺"))
        Assert.True(InvalidCharacters("a" & vbTab))

        Dim Bytes() As Byte = {0, 1, 127, 128, 255}
        ' One character per byte, so 0, 127, 128 and 255 all survive the round trip; start and
        ' count pick bytes out, and the hex form uses two upper-case digits per byte.
        Dim Text As String = BitArray2Unicode(Bytes, 0, 5)
        Assert.Equal(Bytes, Unicode2BitArray(Text))
        Assert.Equal(ChrW(1) & ChrW(127), BitArray2Unicode(Bytes, 1, 2))
        Assert.Equal("017F80", ByteArray2Hex(Bytes, 1, 3))
        Assert.Equal("AB  ", StringFixSize("AB", 4))
        Assert.Equal("AB", StringFixSize("ABCD", 2))

        ' Four bytes need two Base64 groups, the last padded with two equals signs; the round trip
        ' of "gęslo" shows that characters outside ASCII survive.
        Assert.Equal("QUFBQQ==", Base64Encode("AAAA"))
        Assert.Equal("AAAA", Base64Decode("QUFBQQ=="))
        Assert.Equal("gęslo", Base64Decode(Base64Encode("gęslo")))
    End Sub

    <Fact>
    Public Sub Scaling_Pt100AndLinearBothWays()
        ' Standard Pt100 values: 100 Ω at 0 °C, about 138.51 Ω at 100 °C and 60.26 Ω at -100 °C;
        ' R2T inverts these to two decimals.
        Assert.Equal(100.0, PT100T2R(0), 6)
        Assert.Equal(138.51, PT100T2R(100), 2)
        Assert.Equal(60.26, PT100T2R(-100), 2)
        Assert.Equal(100.0, PT100R2T(138.5055), 2)
        Assert.Equal(-100.0, PT100R2T(60.2558), 2)
        ' A second argument of 1 converts, so 100 °C becomes 212 °F; 0 returns the value
        ' unchanged.
        Assert.Equal(212.0, Temperatura_C2F(100, 1))
        Assert.Equal(100.0, Temperatura_C2F(100, 0))
        Assert.Equal(100.0, Temperatura_F2C(212, 1), 6)
        ' A temperature parameter (1220) shown in °F goes back to percent through Celsius:
        ' 122 °F is 50 °C, 50 % of a scale of 100.
        Dim Proc As New objProcent100
        Proc.Units.AddItem("Temperature", New ComboItem(1, "°F"))
        Proc.Params.Add("7", New sctParamP100 With {.MeasKey = "1220", .MeasGroup = "0"})
        Assert.Equal(50.0, Proc.GetValue2Proc(7, 122, "100"), 6)

        ' 50 maps onto the 4 to 20 span as 4 + 16 × 50/100 = 12, and -50 as 4 - 8 = -4; the
        ' inverse takes 12 back to 50, and a span of 5 to 5 gives 0.
        Assert.Equal(12.0, Linear_Fun(4, 20, 50))
        Assert.Equal(-4.0, Linear_Fun(4, 20, -50))
        Assert.Equal(50.0, Linear_Fun_Inverse(4, 20, 12))
        Assert.Equal(0.0, Linear_Fun_Inverse(5, 5, 7))
    End Sub

    <Fact>
    Public Sub IpAddresses_FormatSubnetAndPorts()
        ' Four octets of 0 to 255 are required: 256, a missing octet and a negative one are all
        ' refused.
        Assert.True(PreveriIP_Address("192.168.1.10", False))
        Assert.False(PreveriIP_Address("256.1.1.1", False))
        Assert.False(PreveriIP_Address("1.2.3", False))
        Assert.False(PreveriIP_Address("1.2.3.-4", False))
        Assert.True(IsIpAddressOnSubnet1("127.0.0.5", "255.0.0.0"))
        Assert.False(IsIpAddressOnSubnet1("192.0.2.77", "255.255.255.255"))
        Assert.False(IsIpAddressOnSubnet1("not an address", "255.0.0.0"))
        Assert.True(CheckReservedIP_Ports(10001))
    End Sub

    <Fact>
    Public Sub NamesDatesAndComboKeys()
        ' Dots, spaces and parentheses are allowed in a name but a slash is not, and whitespace
        ' alone is refused.
        Assert.True(IsValidTableName("Data 1 (31.1.2024)", False))
        Assert.False(IsValidTableName("Data 1/31/2024", False))
        Assert.False(IsValidTableName("  ", False))
        Assert.Equal("C:\...\Data\file.dd2", DatotekaKratkoIme("C:\Users\Someone\Data\file.dd2", 20))

        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        ' Even under German culture the SQL literal keeps month/day/year order, colons and #
        ' delimiters; a gap of 1 day 2 hours formats as 1.02:00:00.
        Assert.Equal("#01/31/2024 13:05:00#", Date2SQL(New Date(2024, 1, 31, 13, 5, 0)))
        Assert.Equal("1.02:00:00", DateDiffFormat(New Date(2024, 1, 2, 2, 0, 0), New Date(2024, 1, 1)))

        Dim Speeds As New Collection
        Speeds.Add(New ComboItem(115200, "115200"))
        Speeds.Add(New ComboItem(9600, "9600"))
        ' A Collection is 1-based, so Speeds(2) is the 9600 item; lookup by text finds it, Nothing
        ' finds nothing, and a missing key gives index 0.
        Assert.Same(Speeds(2), GetComboObject(Speeds, "9600"))
        Assert.Null(GetComboObject(Speeds, Nothing))
        Assert.Equal(2, GetComboIndex(Speeds, 9600))
        Assert.Equal(0, GetComboIndex(Speeds, "1200"))
    End Sub

End Class
