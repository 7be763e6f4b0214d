''' <summary>
''' Shows the progress of a download run. Ini resets the bar, the counters and the report, and
''' places the form before a run. BarIncrement is then called for each item and for the last call
''' too. It advances the bar and counts Res 1 as errors and Res 2 as warnings. It also appends a
''' report line, and on the final call it stops MyComm and enables Close. Details switches the form
''' height between showing the report and cutting it off below Close.
''' </summary>
Public Class frmStatusDownload

    ''' <summary>
    ''' Holds the expanded state; Details reads it and DetailsButton flips it.
    ''' </summary>
    Private objDetails As Object = True

    Private Sub frmStatusDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        Me.Owner = MDIForm1
    End Sub


    Public Sub Ini()
        Details = False
        CloseButton.Enabled = False
        Bar1.Value = 0
        Label1.Text = ResLang.GetString("Res40_Download_Downloading")
        txtReport.Text = ""
        lblNapake.Text = "0"
        lblOpozorila.Text = "0"
        Me.Top = MDIForm1.Top + (MDIForm1.Height - Me.Height) / 2
        ' Centres over frmNastavitve.Grid1 by skipping the toolbar and tree widths first.
        Me.Left = MDIForm1.Left + MDIForm1.ToolGeneral.Width + frmNastavitve.Tree1.Width + (frmNastavitve.Grid1.Width - Me.Width) / 2
    End Sub

    Public Property Details() As Boolean
        Get
            Details = objDetails
        End Get
        Set(ByVal vNewValue As Boolean)
            objDetails = vNewValue
            If vNewValue Then
                Me.Height = txtReport.Top + txtReport.Height + 20
            Else
                Me.Height = CloseButton.Top + CloseButton.Height + 20
            End If
        End Set
    End Property

    Private Sub DetailsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsButton.Click
        If objDetails Then
            Details = False
        Else
            Details = True
        End If

    End Sub

    ' Shown modally after a modeless showing, Mono's ShowDialog disables this form together with
    ' the other open forms; the dialog itself must stay usable.
    Private Sub frmStatusDownload_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible And Modal Then Enabled = True
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
        MDIForm1.BringToFront()
    End Sub

    Public Sub BarIncrement(ByVal Increment As Byte, ByVal Res As Integer, ByVal Register As String, ByVal Vrednost As String, Optional ByVal Konec As Boolean = False, Optional ByVal Flag As Byte = 0)
        ' A failing step, such as a bar value past Maximum, is skipped and the rest still runs.
        On Error Resume Next
        Bar1.Value = Bar1.Value + Increment

        If Res = 1 Then
            ' The counters live only as label text, so Val parses them, e.g. "3" becomes 4.
            lblNapake.Text = Val(lblNapake.Text) + 1
        End If

        If Res = 2 Then
            lblOpozorila.Text = Val(lblOpozorila.Text) + 1
        End If

        Select Case Flag
            Case 0
                ' The result text key ends in Res, e.g. Res 2 reads "Res40_Download_Res_2"; Flag 1
                ' drops the "=", and other flags add nothing.
                txtReport.Text = txtReport.Text & Register & "=" & Vrednost & vbTab & ResLang.GetString("Res40_Download_Res_" & Res) & vbCrLf
            Case 1
                txtReport.Text = txtReport.Text & Register & Vrednost & vbTab & ResLang.GetString("Res40_Download_Res_" & Res) & vbCrLf
            Case 99
                txtReport.Text = txtReport.Text & ResLang.GetString("Res40_Download_Complete")
            Case 100
                txtReport.Text = txtReport.Text & ResLang.GetString("Res01_00_Error") & " " & Vrednost
        End Select

        If Konec Then
            MyComm.Off_Stop()
            Bar1.Value = Bar1.Maximum
            Label1.Text = ResLang.GetString("Res40_Download_Complete")
            CloseButton.Enabled = True
            CloseButton.Focus()
            ' Opens the report by itself when any error or warning was counted.
            If Val(lblNapake.Text) + Val(lblOpozorila.Text) > 0 Then
                Details = True
            End If
        End If
        ' Lets the form repaint while the caller's loop keeps running.
        Application.DoEvents()
    End Sub


End Class
