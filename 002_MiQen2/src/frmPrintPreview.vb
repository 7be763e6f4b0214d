Public Class frmPrintPreview
    ''' <summary>
    ''' Name of the MDI child that was active when the preview opened, used for printing and to
    ''' reactivate that form when the preview goes away.
    ''' </summary>
    Dim MDIActiveForm As String = ""


    Private Sub frmPrintPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read before this form joins the MDI parent, so it names the form that was active
        ' beforehand.
        MDIActiveForm = MDIForm1.ActiveChildName
        LoadResStrings(Me)
        Me.MdiParent = MDIForm1

        'First page preview
        Preview.StartPage = 0
        ' StartPage is zero-based while the label counts from one, so page 0 is shown as "Page 1".
        LblPage.Text = ResLang.GetString("Res01_00_Page") & " 1"
        'Make toolbar invisible
        MDIForm1.ToolGeneral.Visible = False
        MDIForm1.ToolCommands.Visible = False
        MDIForm1.CmdPreview.Visible = False
        MDIForm1.ToolStrip2.Visible = False
        MDIForm1.MainMenu1.Enabled = False
        ' Landscape pages open at 0.8 and portrait pages at 1.2.
        If Preview.Document.DefaultPageSettings.Landscape Then
            Preview.Zoom = 0.8
        Else
            Preview.Zoom = 1.2
        End If
    End Sub

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        MDIForm1.Cursor = Cursors.WaitCursor
        ' Passes the remembered form name, so printing uses the form the preview was opened from.
        PrintDocument("Print", MDIActiveForm, Nothing)
        MDIForm1.Cursor = Cursors.Default
    End Sub

    Private Sub Preview_StartPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Preview.StartPageChanged
        ' For example, StartPage 2 is shown as "Page 3".
        LblPage.Text = ResLang.GetString("Res01_00_Page") & " " & (Preview.StartPage + 1)
    End Sub

    Private Sub NextPageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPageButton.Click
        Preview.StartPage += 1
    End Sub

    Private Sub PreviousPageButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousPageButton.Click
        Try
            ' On the first page the control rejects a negative StartPage, and the empty Catch
            ' drops that error, so the view stays on page 1.
            Preview.StartPage -= 1
        Catch
        End Try
    End Sub

    Private Sub ZoomInButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInButton.Click
        If Preview.Zoom < 3 Then
            ' From 1.2 the steps are 1.7, 2.2, 2.7, then 3.2, since 2.7 still passes the test.
            Preview.Zoom = Preview.Zoom + 0.5
        End If
    End Sub
    Private Sub ZoomOutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutButton.Click
        If Preview.Zoom > 0.5 Then
            ' From 1.2 the steps are 0.7, then 0.2, since 0.7 still passes the test.
            Preview.Zoom = Preview.Zoom - 0.5
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub frmPrintPreview_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'Make toolbar visible
        MDIForm1.ToolGeneral.Visible = True
        MDIForm1.ToolCommands.Visible = True
        MDIForm1.CmdPreview.Visible = True
        MDIForm1.ToolStrip2.Visible = True
        MDIForm1.MainMenu1.Enabled = True
        ' Only these five names are reactivated; any other name leaves the active form as it is.
        Select Case MDIActiveForm
            Case "frmNaprave"
                frmNaprave.Activate()
            Case "frmNastavitve"
                frmNastavitve.Activate()
            Case "frmMeritve"
                frmMeritve.Activate()
            Case "frmAnalize"
                frmAnalize.Activate()
            Case "frmPosodobitve"
                frmPosodobitve.Activate()
        End Select
    End Sub
End Class
