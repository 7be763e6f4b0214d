''' <summary>
''' Two text values of one setting; EditTextPlus was made from this dialog.
''' </summary>
Public Class EditTextText
    Public SettKey As String

#Region "   LOAD"
    Private Sub EditTextText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        PrenosVrednosti()
    End Sub
    Private Sub PrenosVrednosti()
        Select Case MySettings.Settings.Item(SettKey).DecodeText
            Case "Q_Limit"
                ' The upper and lower limit are stored in hundredths of a percent, as
                ' Decode_Q_Limit reads them: a stored 1000 shows as 10.
                Text1.Text = MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec / 100
                Text2.Text = MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec / 100
        End Select
        OznaciGradnik(Text1)
    End Sub
#End Region

#Region "   OK"
    ''' <summary>
    ''' OK still causes validation, so both text fields have passed Preveri_Min_Max before these
    ''' writes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Select Case MySettings.Settings.Item(SettKey).DecodeText
            Case "Q_Limit"
                MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec = Text1.Text * 100
                MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec = Text2.Text * 100
        End Select
    End Sub
#End Region

#Region "   KONTROLE VREDNOSTI"
    ''' <summary>
    ''' Cancel_Button has CausesValidation False, so the dialog can be cancelled with an invalid
    ''' entry still in the field.
    ''' </summary>
    Private Sub Text_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Text1.Validating, Text2.Validating
        If Preveri_Min_Max(sender.Text, MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest, "") = False Then
            MsgNapacenVnos_MinMax(MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest)
            e.Cancel = True
        End If
    End Sub
#End Region

End Class
