Public Class frmStatusDownloadWeb

    ''' <summary>
    ''' Action 0 gives a taskbar window with a file-size label; Action 1 centres over MDIForm1
    ''' without a taskbar entry.
    ''' </summary>
    Private Action As Byte
    ''' <summary>
    ''' CancelDownload is bound late, so any object without it fails only when cancelling.
    ''' </summary>
    Private CancelObject As Object

    Public Sub New(ByVal myAction As Byte, ByVal MyText As String, ByVal myCancelObject As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadResStrings(Me)

        ' PARAMETERS
        Action = myAction
        CancelObject = myCancelObject
        ' Set before the window is made: Mono makes a new window when ShowInTaskbar changes in Load
        ' and leaves the old one, whose mouse messages then reach the disposed form. Load sets the same value.
        Me.ShowInTaskbar = (Action <> 1)
        Me.Text = MyText
    End Sub

    Private Sub frmStatusDownloadWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case Action
            Case AppType.Posodobitve
                Me.Cursor = Cursors.Default
                Me.ShowInTaskbar = True
                lblStatus1.Text = ResLang.GetString("Res10_MDI_5_FileSize")
            Case 1
                Me.Top = MDIForm1.Top + (MDIForm1.Height - Me.Height) / 2
                Me.Left = MDIForm1.Left + (MDIForm1.Width - Me.Width) / 2

                Me.Cursor = Cursors.WaitCursor
                Me.ShowInTaskbar = False
                lblStatus1.Text = ""
        End Select
        lblStatus2.Text = ""
    End Sub


    'to poskrbi za CANCEL DOWNLOAD tudi, èe pritisnemo X
    Private Sub frmStatusDownloadWeb_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closes started from code come with another reason and do not cancel the download.
        If e.CloseReason = CloseReason.UserClosing Then
            CancelObject.CancelDownload()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        CancelObject.CancelDownload()

    End Sub


End Class
