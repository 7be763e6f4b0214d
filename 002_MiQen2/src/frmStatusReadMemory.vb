''' <summary>
''' Progress of a memory read. clsMemory.ReadMemory sets Bar1.Maximum to the bytes to read and
''' enables btnCancel; clsMemoryPart.ReadPart reports each part and block read.
''' </summary>
Public Class frmStatusReadMemory

    ''' <summary>
    ''' Measures the reading time for the time left. It is paused while a read error waits for the
    ''' user's answer.
    ''' </summary>
    Private SpeedTimer As New Stopwatch

    Private Sub frmStatusReadMemory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        Me.Top = MDIForm1.Top + (MDIForm1.Height - Me.Height) / 2
        Me.Left = MDIForm1.Left + (MDIForm1.Width - Me.Width) / 2
        lblStatus.Text = ""
        SpeedTimer.Reset()
        SpeedTimer.Start()
    End Sub

    Public Sub ChangeStatusText(ByVal Text As String)
        lblStatus.Text = Text
        Application.DoEvents()
    End Sub

    Public Sub StatusIncrement(ByVal Increment As Integer)
        ' The last block may overshoot the sum of the parts, so the bar stops at Maximum.
        Bar1.Value = Math.Min(Bar1.Value + Increment, Bar1.Maximum)
        Me.Text = ResLang.GetString("Res85_MemoryRead") & " (" & CInt(100 * Deli(Bar1.Value, Bar1.Maximum)) & "%)"
        ' Extrapolates from the average rate so far, as the download windows do.
        If Bar1.Value > 0 Then
            Dim SecondsLeft As Integer = (SpeedTimer.ElapsedMilliseconds * (Bar1.Maximum / Bar1.Value - 1) / 1000) + 1
            lblTimeLeft.Text = ResLang.GetString("Res10_MDI_5_TimeLeft") & " " & FormatTimeStatus(SecondsLeft)
        End If
        ' Lets the form repaint and btnCancel be pressed between blocks.
        Application.DoEvents()
    End Sub

    Public Sub WatchPause()
        SpeedTimer.Stop()
    End Sub

    Public Sub WatchResume()
        SpeedTimer.Start()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting BrFlag to 1 stops the reading loop at its next block; the read then fails and its
        ' file is deleted.
        BrFlag = 1
        btnCancel.Enabled = False
    End Sub

End Class
