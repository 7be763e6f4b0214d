' Shows a maximized MDI child that lists the program and each device type in MySMA.Devices, and
' lets the user check for and download upgrades. cmdRefresh_Click runs CheckDeviceUpgrades to fill
' the rows, and DrawSubItem paints columns 2 and 3 as icon-and-text links once a row's column 1 is
' non-blank. The mouse handlers find the row under the pointer using a fixed X of 10. They ask
' ListGetColumn which link lies under the pointer, showing a hand cursor there and, on mouse up,
' downloading the upgrade or history file named by that cell.
Imports System.Windows.Forms

Public Class frmPosodobitve
    Private Sub frmPosodobitve_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        MDIForm1.ActiveChildName = "frmPosodobitve"
        ZakleniToolbarMDI()
    End Sub
    Private Sub frmPosodobitve_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        LoadResStrings(Me)
        ' One row for the program, then one per device type; CheckDeviceUpgrades fills the version,
        ' file and history columns from the upgrade list.
        lstTypes.Items.Add(New ListViewItem({MyApp.Name, "", "", ""}))
        For Each TypeOM As String In MySMA.Devices.Keys
            lstTypes.Items.Add(New ListViewItem({TypeOM, "", "", ""}))
        Next
    End Sub
    Private Sub frmPosodobitve_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Keeps the bottom margin proportional to the list's top offset: with Top = 30 the list is
        ' the form height minus 50.
        lstTypes.Height = Me.Height - (5 * lstTypes.Top / 3)
    End Sub

    Private Sub cmdRefresh_Click(sender As System.Object, e As System.EventArgs) Handles cmdRefresh.Click
        ' Any failure restores the cursor and shows the internet connection message, and the list
        ' is made visible only when the check finishes.
        On Error GoTo Err_cmdRefresh

        MDIForm1.Cursor = Cursors.WaitCursor

        Dim objUp As New objUpgrades
        objUp.CheckDeviceUpgrades(False)
        lstTypes.Visible = True

        MDIForm1.Cursor = Cursors.Default

        Exit Sub

Err_cmdRefresh:
        MDIForm1.Cursor = Cursors.Default
        Msg_NapakaInternetConnection()
    End Sub

    Private Sub lstTypes_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstTypes.ItemSelectionChanged
        ' Selection is cleared at once so rows don't stay highlighted; clicks are handled by
        ' pointer position in MouseUp instead.
        e.Item.Selected = False
    End Sub
    Private Sub lstTypes_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstTypes.MouseUp
        On Error GoTo Err_cmdPodpis

        ' X is fixed at 10, inside the first column, so the row is found by height alone whichever
        ' column was clicked.
        Dim SelectedItem As ListViewItem = lstTypes.GetItemAt(10, e.Y)
        If IsNothing(SelectedItem) = True Then : Exit Sub : End If

        Me.Cursor = Cursors.WaitCursor

        Dim SelectedColumn As Byte = ListGetColumn(SelectedItem, e.X, e.Y)

        Dim objWD As New objWebDownload

        ' ListGetColumn returns 0 outside both links, so a click elsewhere downloads nothing; the
        ' cell's own text is what the download call receives.
        If SelectedColumn = 2 Then
            objWD.DownloadUpgrade(SelectedItem.SubItems(SelectedColumn).Text)
        End If
        If SelectedColumn = 3 Then
            objWD.DownloadHistoryFile(SelectedItem.SubItems(SelectedColumn).Text)
        End If

        Me.Cursor = Cursors.Default

        Exit Sub

Err_cmdPodpis:
        Me.Cursor = Cursors.Default
        Msg_NapakaInternetConnection()
    End Sub
    Private Sub lstTypes_DrawColumnHeader(sender As Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lstTypes.DrawColumnHeader
        e.DrawDefault = True
    End Sub
    Private Sub lstTypes_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lstTypes.DrawSubItem
        ' The name and version columns, and rows whose version cell is still blank as added in
        ' Load, use default drawing; only link cells of filled rows are painted here.
        If e.SubItem Is e.Item.SubItems(0) Or e.SubItem Is e.Item.SubItems(1) Or Trim(e.Item.SubItems(1).Text) = "" Then
            e.DrawDefault = True
        Else
            e.DrawDefault = False

            e.DrawBackground()

            Dim imgIndex As Byte = 0
            ' Image 0 marks the upgrade cell and image 1 the history cell; the text is drawn just
            ' right of the icon, from the cell's top-left corner.
            If e.SubItem Is e.Item.SubItems(3) Then imgIndex = 1

            e.Graphics.DrawImage(ImageList1.Images(imgIndex), e.SubItem.Bounds.Location)
            Using TextBrush As New SolidBrush(e.SubItem.ForeColor)
                e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, TextBrush, e.SubItem.Bounds.Location.X + ImageList1.Images(imgIndex).Width, e.SubItem.Bounds.Location.Y)
            End Using
        End If
    End Sub
    Private Sub lstTypes_MouseLeave(sender As Object, e As System.EventArgs) Handles lstTypes.MouseLeave
        ' A Y of -1 matches no row, so leaving the list resets the cursor to default.
        RefreshPointer(-1, -1)
    End Sub
    Private Sub lstTypes_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstTypes.MouseMove
        RefreshPointer(e.X, e.Y)
    End Sub
    ''' <summary>Refresh the mouse pointer based on the ListView item below the mouse cursor.</summary>
    Private Sub RefreshPointer(ByVal MouseX As Integer, ByVal MouseY As Integer)
        Dim SelectedItem As ListViewItem = lstTypes.GetItemAt(10, MouseY)
        If IsNothing(SelectedItem) Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim SelectedColumn As Byte = ListGetColumn(SelectedItem, MouseX, MouseY)
        If SelectedColumn = 2 Or SelectedColumn = 3 Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub


    Private Function ListGetColumn(ByVal ListItem As ListViewItem, ByVal MouseX As Integer, ByVal MouseY As Integer) As Byte
        Dim MsrGraphics As Graphics
        Dim FontToUse As New Font(lstTypes.Font, FontStyle.Regular)

        MsrGraphics = Me.CreateGraphics
        ' Both link texts are measured in the list's font forced to regular style, and the
        ' graphics and font are disposed before positions are computed.
        Dim _1stItemWidth As Integer = MsrGraphics.MeasureString(ListItem.SubItems(2).Text, FontToUse).Width
        Dim _2ndItemWidth As Integer = MsrGraphics.MeasureString(ListItem.SubItems(3).Text, FontToUse).Width
        MsrGraphics.Dispose()
        FontToUse.Dispose()

        ' Each link is taken as its text centred in its column, shifted 25 pixels left and widened
        ' by 5; with columns 150, 100 and 200 wide and text 80 wide, link 1 spans
        ' 150+100+(200-80)/2-25 = 285 to 285+80+5 = 370.
        Dim StartX_Link1 As Double = lstTypes.Columns(0).Width + lstTypes.Columns(1).Width + ((lstTypes.Columns(2).Width - _1stItemWidth) / 2) - 25
        Dim EndX_Link1 As Double = StartX_Link1 + _1stItemWidth + 5
        Dim StartX_Link2 As Double = lstTypes.Columns(0).Width + lstTypes.Columns(1).Width + lstTypes.Columns(2).Width + ((lstTypes.Columns(3).Width - _2ndItemWidth) / 2) - 25
        Dim EndX_Link2 As Double = StartX_Link2 + _2ndItemWidth + 5

        ' A hit counts only when that cell's text is non-blank; otherwise the check falls through
        ' to the other link and finally to 0.
        If MouseX > StartX_Link1 And MouseX < EndX_Link1 Then
            If Trim(ListItem.SubItems(2).Text) <> "" Then Return 2
        End If

        If MouseX > StartX_Link2 And MouseX < EndX_Link2 Then
            If Trim(ListItem.SubItems(3).Text) <> "" Then Return 3
        End If

        Return 0
    End Function
End Class
