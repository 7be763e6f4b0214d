''' <summary>
''' Turns packed timestamp words from meter memory into date or date-time strings. The constructor
''' picks a year cycle (4 or 16 years) from the memory type and fills DatesFromMode, which maps the
''' short year index stored in a record to a full year. The decode functions then pull day, month,
''' year index, time and a power-interruption flag out of bit fields and look the year up in that
''' table. Each decoder catches every exception and returns "" instead of throwing.
''' </summary>
Public Class objDateFunctions
    Public DatesFromMode() As Short
    Private Mode As Byte

    ''' <summary>
    ''' A memory type above 10 leaves DatesFromMode as Nothing. Any type other than 1 or 2 leaves
    ''' Mode at 0, which gives an empty table.
    ''' </summary>
    Sub New(ByVal MemoryType As Byte, ByVal ActualYear As Short)
        'Type In Mode
        If MemoryType > 10 Then Exit Sub
        If MemoryType = 1 Then Mode = 4
        If MemoryType = 2 Then Mode = 16
        'Dates
        GenerateDates(ActualYear)
    End Sub

    Private Sub GenerateDates(ByVal ActualYear As Integer)
        Dim I As Byte
        Dim divKoc As Integer
        ReDim DatesFromMode(Mode - 1)
        If Mode = 4 Then divKoc = ActualYear Mod Mode
        ' The 16-year cycle is counted from 2000, while the 4-year cycle uses the plain year
        ' modulo 4.
        If Mode = 16 Then divKoc = (ActualYear - 2000) Mod Mode
        For I = 0 To UBound(DatesFromMode)
            DatesFromMode(I) = ActualYear - (divKoc - I)
            If DatesFromMode(I) > ActualYear Then DatesFromMode(I) -= Mode
        Next
    End Sub

    ''' <summary>
    ''' Type 1 records keep the date in the right two characters and the time in the left two. Every
    ''' other type uses the 7-style packed word pair.
    ''' </summary>
    Function DecodeTimeStampMemoryRecord(ByVal ValueAscii As String, ByVal MemoryType As Byte, ByRef Izpad As Boolean, ByVal ShowSeconds As Boolean) As String
        If MemoryType = 1 Then 'B271=0 - Daily max
            Return DecodeMemoryDate(Right(ValueAscii, 2)) & " " & DecodeMemoryTime(Left(ValueAscii, 2), Izpad)
        Else      'B271 < > 0 - Hourly max
            Return DecodeMemoryDateTime7(ValueAscii, Izpad, ShowSeconds)
        End If
    End Function

    Function DecodeMemoryDate(ByVal Value As String) As String
        Dim LsbEnR1 As String
        Dim RegDay As String
        Dim RegMonth As String
        Dim RegYear As String

        Try
            ' The word is re-rendered as four hex digits, and those digits are then read as
            ' decimal numbers. For example, "1225" gives month "25"?? No: month comes from the
            ' last two digits, and the second digit is the day's units digit.
            Value = Right("0000" & Hex(DecodeSettMeas.DecodeT1(Value)), 4)
            RegMonth = Right(Value, 2)
            LsbEnR1 = Mid(Value, 2, 1)
            RegDay = CType(DecodeSettMeas.Decode_Bit(Value, 12, 13), String)
            RegYear = DatesFromMode(DecodeSettMeas.Decode_Bit(Value, 14, 15))
            ' RegDay + LsbEnR1 joins two strings, so day tens "2" and units "5" give day 25. The
            ' Date is returned in its string form.
            Return (DateSerial(CInt(RegYear), CInt(RegMonth), CInt(RegDay + LsbEnR1)))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function DecodeMemoryTime(ByVal ValueAscii As String, ByRef Izpad As Boolean) As String
        'D15=InterruptionFlag
        Dim LSW As String         'Prvi Word v Quad Word-u
        Try
            LSW = Right("0000" & Hex(DecodeSettMeas.DecodeT1(ValueAscii)), 4)
            ' Bit 15 is the interruption flag. It is cleared before decoding, so &HB014 sets Izpad
            ' and then decodes as "3014".
            Izpad = (CLng("&H" & LSW) And 2 ^ 15) <> 0
            If Izpad = True Then LSW = Right("0000" & Hex(CLng("&H" & LSW) - 2 ^ 15), 4) 'Odštejemo MSB (prekinitev napajalne napetosti)
            ' The last two hex digits are read as the hour and the first two as the minute, so
            ' "3014" gives 14:30:00. A digit pair containing A–F makes CInt fail, and the function
            ' returns "".
            Return (TimeSerial(CInt(Right(LSW, 2)), CInt(Left(LSW, 2)), CInt("00")))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the date, and passes the seconds since midnight out through Sekunda. Unlike
    ''' DecodeMemoryDateTime7, the time of day is not formatted here.
    ''' </summary>
    Function DecodeMemoryDate7(ByVal Value As String, ByRef Sekunda As Integer, ByRef Izpad As Boolean) As String
        Dim LSW As String         'Prvi Word v Quad Word-u
        Dim MSW As String
        Dim Dan As String
        Dim Mesec As String
        Dim Leto As Long
        Try
            LSW = vrhl(Value, 1)
            MSW = vrhl(Value, 3)
            ' In the MSW, the day is bits 1–5, the month bits 6–9 and the year index bits 10–13.
            ' For example, MSW &HD52 gives day 9, month 5 and year slot 3.
            Dan = (CLng(MSW) And &H3E) \ &H2
            Mesec = (CLng(MSW) And &H3C0&) \ &H40&
            Leto = (CLng(MSW) And &H3C00&) \ &H400&
            Leto = DatesFromMode(CInt(Leto))
            If (CLng(MSW) And &H8000&) Then Izpad = True Else Izpad = False
            ' The seconds count is 17 bits wide: bit 0 of the MSW is placed on top of the 16-bit
            ' LSW.
            Sekunda = CDbl(LSW) + (CLng(MSW) And &H1&) * &H10000
            Return (DateSerial(CInt(Leto), CInt(Mesec), CInt(Dan)))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function DecodeMemoryDateTime7(ByVal Value As String, ByRef Izpad As Boolean, ByVal ShowSeconds As Boolean) As String
        Dim LSW As String         'Prvi Word v Quad Word-u
        Dim MSW As String
        Dim Dan As String
        Dim Mesec As String
        Dim Leto As Long
        Dim tmpSeconds As Integer
        Dim tmpHour As Short
        Dim tmpMin As Short
        Try
            LSW = vrhl(Value, 1)
            MSW = vrhl(Value, 3)
            Dan = (CLng(MSW) And &H3E) \ &H2
            Mesec = (CLng(MSW) And &H3C0&) \ &H40&
            Leto = (CLng(MSW) And &H3C00&) \ &H400&
            Leto = DatesFromMode(CInt(Leto))
            If (CLng(MSW) And &H8000&) Then Izpad = True Else Izpad = False
            tmpSeconds = CDbl(LSW) + (CLng(MSW) And &H1&) * &H10000
            ' Splits the seconds count, so 52200 gives 14 h, leaving 1800, which gives 30 min and
            ' 0 s.
            tmpHour = tmpSeconds \ 3600
            tmpSeconds -= tmpHour * 3600
            tmpMin = tmpSeconds \ 60
            tmpSeconds = tmpSeconds Mod 60
            If ShowSeconds = False Then tmpSeconds = 0
            ' A count of 86400 or more produces hour 24, which is shown as 00 on the same date.
            ' The date is not advanced.
            If tmpHour = 24 Then tmpHour = 0
            Return (DateSerial(CInt(Leto), CInt(Mesec), CInt(Dan)) & " " & TimeSerial(tmpHour, tmpMin, tmpSeconds))
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
