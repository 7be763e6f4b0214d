''' <summary>
''' FTP user name and password. The caller fills both boxes before ShowDialog and reads them after
''' OK.
''' </summary>
Public Class frmLogin

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        Top = MDIForm1.Top + (MDIForm1.Height - Height) / 2
        Left = MDIForm1.Left + (MDIForm1.Width - Width) / 2
    End Sub

End Class
