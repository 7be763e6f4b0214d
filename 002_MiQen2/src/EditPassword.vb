''' <summary>
''' Lets the user type a password twice, then stores it in register 1 of the setting keyed by
''' SettKey, or replaces it through the remove link. Loading clears both boxes and limits them to 9
''' characters when the current device's Gama is "X4", and to 4 otherwise. OK is enabled only while
''' both boxes are filled and equally long. For non-X4 devices, validation requires four letters,
''' and the second entry must match the first. The caller must set SettKey before OK or the remove
''' link is used.
''' </summary>
Public Class EditPassword
    Public SettKey As String
    Private DevGama As String

    Private Sub EditPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadResStrings(Me)
        Call PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Text1.Text = ""
        Text2.Text = ""
        OK_Button.Enabled = False
        ' The cached Gama is reused by the validators and the remove link, so all three follow the
        ' device type read at load.
        DevGama = MySMA.Devices(MySettings.Info.DeviceTypeOM).Gama
        If DevGama = "X4" Then
            Text1.MaxLength = 9
            Text2.MaxLength = 9
        Else
            Text1.MaxLength = 4
            Text2.MaxLength = 4
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Saves the text in upper case, so "abcd" is stored as "ABCD".
        MySettings.Settings.item(SettKey).Reg(1).New_ValueDec = UCase(Text1.Text)
    End Sub

    Private Sub lblRemove_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRemove.LinkClicked
        If DevGama = "X4" Then
            MySettings.Settings(SettKey).Reg(1).New_ValueDec = ""
        Else
            ' Non-X4 devices get the fixed value "AAAA" where X4 devices get an empty string.
            MySettings.Settings(SettKey).Reg(1).New_ValueDec = "AAAA"
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        If Text1.Text = "" Or Text2.Text = "" Or Text1.Text.Length <> Text2.Text.Length Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Text1.Validating
        If Text1.Text = "" Then Exit Sub
        If DevGama <> "X4" Then
            ' Because of UCase the letter check ignores case, so "abcd" passes and "ab1d" fails.
            If UCase(Text1.Text) Like "[A-Z][A-Z][A-Z][A-Z]" = False Then
                e.Cancel = True
                Call MsgNapacniZnakiGesla()
                Call OznaciGradnik(Text1)
            End If
        End If
    End Sub

    Private Sub Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text2.TextChanged
        If Text1.Text = "" Or Text2.Text = "" Or Text1.Text.Length <> Text2.Text.Length Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Text2.Validating
        If Text2.Text = "" Then Exit Sub
        If DevGama <> "X4" Then
            If UCase(Text2.Text) Like "[A-Z][A-Z][A-Z][A-Z]" = False Then
                e.Cancel = True
                Call MsgNapacniZnakiGesla()
                Call OznaciGradnik(Text2)
                Exit Sub
            End If
        End If
        ' This comparison is case-sensitive, so "abcd" against "ABCD" is rejected even though both
        ' pass the letter check.
        If Text1.Text <> Text2.Text Then
            e.Cancel = True
            Call MsgGeslaRazlicna()
            Call OznaciGradnik(Text2)
        End If
    End Sub

End Class
