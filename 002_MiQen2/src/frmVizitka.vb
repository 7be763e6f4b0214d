Public Class frmVizitka

    Private Sub frmVizitka_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadResStrings(Me)

        ' Making the picture box the parent draws the label inside it, with its location relative
        ' to the picture box rather than the form.
        lblName.Parent = PictureBox1
        lblName.Text = MyApp.NameVer & " - " & ResLang.GetString("Res00_Edition_Studio")

        lblEdition.Parent = PictureBox1
        If MyApp.Proff_Edition Then
            lblEdition.Text = ResLang.GetString("Res00_Edition_Professional")
        Else
            lblEdition.Text = ResLang.GetString("Res00_Edition_Standard")
        End If

        Icon1.Parent = PictureBox1

        ' The date shown is the executable file's last-write time, formatted as a short date.
        lblVer.Text = ResLang.GetString("Res20_Frm_About_02") & " " & Application.ProductVersion & "   (" & Format(FileDateTime(Application.ExecutablePath), "Short Date") & ")"

        lblCopy.Text = System.String.Concat(MyApp.Copyright, " - ", Year(Now))
        ' MyApp.Licence needs at least three entries, or this indexing throws.
        lblLicence1.Text = MyApp.Licence(0)
        lblLicence2.Text = MyApp.Licence(1)

        lblSerNo.Text = ResLang.GetString("Res20_Frm_About_04") & " " & MyApp.Licence(2)

    End Sub

    Private Sub About_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles About_Button.Click
        Cursor = Cursors.AppStarting

        ' A failed launch is silently ignored, and Finally always restores the cursor.
        Try

            Process.Start("msinfo32.exe")

        Catch

        Finally

            Cursor = Cursors.Default

        End Try

    End Sub

End Class
