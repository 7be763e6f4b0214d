Public Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblCopyright.Text = MyApp.Copyright & " - " & CStr(Year(Now))
        ' The professional-edition flag picks which resource key supplies the edition label;
        ' otherwise the standard edition text is shown.
        If MyApp.Proff_Edition Then
            lblEdition.Text = ResLang.GetString("Res00_Edition_Professional")
        Else
            lblEdition.Text = ResLang.GetString("Res00_Edition_Standard")
        End If
        lblLoading.Text = ResLang.GetString("Res00_Edition_Loading")
    End Sub
End Class
