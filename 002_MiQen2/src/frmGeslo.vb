''' <summary>
''' Modal code-entry dialog. The caller sets PwdType, PwdLevel and Position before showing it. Load
''' uses them to size the input and place the form over MDIForm1. TextChanged enables OK only at a
''' valid length, and the OK handler checks the text, writes it to Password and closes with
''' DialogResult.OK.
''' </summary>
Public Class frmGeslo
    Public PwdLevel As Byte
    Public PwdType As Byte
    Public Position As String

    Private Sub frmGeslo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        txtGeslo.Text = ""
        OK_Button.Enabled = False

        ' Types 1 and 2 allow four characters. Type 1 builds the resource key from PwdLevel, so
        ' level 2 reads "Res19_FrmPassword_PassL2". Type 5 allows nine characters and keeps the
        ' designer label.
        Select Case PwdType
            Case 1
                txtGeslo.MaxLength = 4
                Label1.Text = ResLang.GetString("Res19_FrmPassword_PassL" & PwdLevel)
            Case 2
                txtGeslo.MaxLength = 4
                Label1.Text = ResLang.GetString("Res19_FrmPassword_Pass") & ":"
            Case 5
                txtGeslo.MaxLength = 9
        End Select

        Select Case Position
            Case "Settings"
                Top = MDIForm1.Top + (MDIForm1.Height - Height) / 2
                Left = MDIForm1.Left + MDIForm1.ToolGeneral.Width + frmNastavitve.Tree1.Width + (frmNastavitve.Grid1.Width - Width) / 2
            Case "Explorer"
                Top = MDIForm1.Top + (2.5 * MDIForm1.Height / 4)
                Left = MDIForm1.Left + MDIForm1.ToolGeneral.Width + (frmNaprave.lstSearch.Width - Width) / 2
            Case Else
                Top = MDIForm1.Top + (MDIForm1.Height - Height) / 2
                Left = MDIForm1.Left + (MDIForm1.Width - Width) / 2
        End Select
    End Sub

    Private Sub txtGeslo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGeslo.TextChanged
        Select Case PwdType
            Case 1, 2
                If txtGeslo.Text.Length() = 4 Then
                    OK_Button.Enabled = True
                Else
                    OK_Button.Enabled = False
                End If
            Case 5
                ' Type 5 needs at least two characters; any other PwdType leaves OK disabled as
                ' Load set it.
                If txtGeslo.Text.Length() > 1 Then
                    OK_Button.Enabled = True
                Else
                    OK_Button.Enabled = False
                End If
        End Select
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Select Case PwdType
            Case 1, 2
                ' The Like pattern needs four letters in the range A–Z after upper-casing, so
                ' "ab1d" passes the length check but is rejected here and the dialog stays open.
                If Not UCase(txtGeslo.Text) Like "[A-Z][A-Z][A-Z][A-Z]" Then
                    MsgNapacniZnakiGesla()
                    Exit Sub
                Else
                    Password = UCase(txtGeslo.Text)
                End If
            Case 5
                Password = txtGeslo.Text
        End Select

        ' Setting DialogResult closes the modal dialog; the Exit Sub above skips this, so bad
        ' input keeps the form open.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
