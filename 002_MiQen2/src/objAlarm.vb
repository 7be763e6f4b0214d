' Holds one alarm's display text, on/off state, grid row and register block; the text is newText
' passed through IzlusciNiz with "[", then trimmed.
Imports DbHelper

Public Class objAlarm
    Public Text As String
    Public ValueIsOn As Boolean
    Public RowIndex As Integer
    Public Reg As sctAlarmReg
    Private AlarmNo As Byte
    Sub New(ByVal newAlarmNo As Byte, ByVal newText As String)
        ValueIsOn = False
        Me.Text = Trim(IzlusciNiz("[", newText, 1))
        AlarmNo = newAlarmNo
        Reg = New sctAlarmReg
    End Sub
End Class
