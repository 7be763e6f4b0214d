''' <summary>
''' Produces simulated raw values for measurements: each key maps to an objSimulationValue whose
''' flag chooses either a stored hex field or a value built from the current clock or from
''' MyApp.StartTime. Date and time cases go through Code_DateT10 and Code_TimeT9. Unix cases count
''' seconds since 1970-01-01 after subtracting one hour and pass them to CodeHex with width 8.
''' </summary>
Public Class objSimulation

    Public ValueHex As New Dictionary(Of String, objSimulationValue)
    Public SimFlag As String
    
    Public Function GetValue(Key As String, Code As String, ColRowNo As Short, FieldIndex As Byte, MeasFlag As String, MainMeasObj As objMeasurements) As String
        Dim DateVal As DateTime
        Dim UnixVal As String
        If IsNothing(Key) Then Return ""
        ' A key missing from ValueHex throws here, and a flag not listed below yields "".
        Select Case ValueHex(Key).SimulationFlag
            Case "Hex"
                Return ValueHex(Key).Field(FieldIndex)
            Case "Date"
                Return Code_DateT10(Now.Year, CType(Now.Month, Byte), CType(Now.Day, Byte))
            Case "DateFix"
                ' Val reads the field as a day offset from the start time, for example "2" gives
                ' two days after start; a non-numeric field gives 0, which is the start date
                ' itself.
                DateVal = MyApp.StartTime.AddDays(Val(ValueHex(Key).Field(FieldIndex)))
                Return Code_DateT10(DateVal.Year, CType(DateVal.Month, Byte), CType(DateVal.Day, Byte))
            Case "DateLong"
                DateVal = MyApp.StartTime.AddDays(Val(ValueHex(Key).Field(FieldIndex)))
                ' The time encoding comes before the date encoding in the returned string.
                Return Code_TimeT9(CType(DateVal.Hour, Byte), CType(DateVal.Minute, Byte), CType(DateVal.Second, Byte)) & Code_DateT10(DateVal.Year, CType(DateVal.Month, Byte), CType(DateVal.Day, Byte))
            Case "Time"
                Return Code_TimeT9(Hour(Now), Minute(Now), Second(Now))
            Case "TimeFix"
                Return Code_TimeT9(MyApp.StartTime.Hour, MyApp.StartTime.Minute, MyApp.StartTime.Second)
            Case "UnixTime"
                ' Now is local time shifted back one hour; if that moment is 100 seconds past
                ' 1970-01-01 00:00, CodeHex receives 100.
                UnixVal = DateDiff(DateInterval.Second, New Date(1970, 1, 1, 0, 0, 0), Now.AddHours(-1))
                Return CodeHex(UnixVal, 8, "")
            Case "UnixFix"
                UnixVal = DateDiff(DateInterval.Second, New Date(1970, 1, 1, 0, 0, 0), MyApp.StartTime.AddHours(-1))
                Return CodeHex(UnixVal, 8, "")
            Case "UnixFix1"
                ' Returns two encodings back to back: the shifted start time and one second before
                ' it, for example 1000 then 999.
                UnixVal = CodeHex(DateDiff(DateInterval.Second, New Date(1970, 1, 1, 0, 0, 0), MyApp.StartTime.AddHours(-1)), 8, "")
                UnixVal &= CodeHex(DateDiff(DateInterval.Second, New Date(1970, 1, 1, 0, 0, 0), MyApp.StartTime.AddHours(-1).AddSeconds(-1)), 8, "")
                Return UnixVal
            Case Else
                Return ""
        End Select
    End Function

    Private Function GetValueDNP3(ColRowNo As Short, MeasCode As Short, MainMeasObj As objMeasurements) As String
        ' Page entries are keyed by the zero-based position as text, so ColRowNo 5 reads key "4".
        Dim TextValue As String = MainMeasObj.Pages("DNP3").Measurements(CStr(ColRowNo - 1)).TextValueNoPrefix
        Dim ParamCode As Short = MainMeasObj.MeasSett.Proc100.MeasCode2ParamCode(MeasCode)
        ' The result is scaled by 100 and floored by Int, for example 12.345 gives 1234, and is
        ' then passed to CodeHex with width 4.
        GetValueDNP3 = CodeHex(Int(MainMeasObj.MeasSett.Proc100.GetValue2Proc(ParamCode, CDbl(TextValue), "") * 100), 4, "")
    End Function
End Class

Public Class objSimulationValue
    ''' <summary>
    ''' Field(6) holds seven slots, but the constructor fills only indexes 0 to 4; indexes 5 and 6
    ''' stay Nothing.
    ''' </summary>
    Public Field(6) As String
    Public SimulationFlag As String
    Public Sub New(SimFlag As String, ValueHex1 As String, ValueHex2 As String, ValueHex3 As String, ValueHex4 As String, ValueHex5 As String)
        Field(0) = ValueHex1
        Field(1) = ValueHex2
        Field(2) = ValueHex3
        Field(3) = ValueHex4
        Field(4) = ValueHex5
        SimulationFlag = SimFlag
    End Sub
End Class
