' Shows the user's devices and, for the selected device, a local file browser plus an FTP tab
' listing files on the device. Selecting a device in lstDevices drives everything else: it sets
' MyDevices.SelectedDevice, points FileExplorer at the device's folder, shows or hides the FTP
' tab, and refills the FTP list. Toolbar buttons and the three context menus all route into the
' same handful of methods, such as NewDevice and EditDevice. FTP scans, downloads and deletes run
' synchronously inside LockMe, which swallows left clicks while they run. Device and group changes
' are saved through MyDevices.SaveXML, and again when the form is disposed.
Imports System.IO

Public Class frmMojeNaprave
    Implements IMessageFilter
    ''' <summary>
    ''' Holds the FTP tab page while it is hidden; adding the page to another TabControl's TabPages
    ''' takes it out of its current parent, so the page moves between this control and tabPage1
    ''' rather than being copied.
    ''' </summary>
    Private TabControlHidden As TabControl
    ''' <summary>
    ''' Created in Load, so every handler that uses it assumes Load has already run.
    ''' </summary>
    Private FileExplorer As objFileExplorer
    Private FtpExplorer As objFtpExplorer

    ''' <summary>
    ''' Standard Windows message ids for the left button going down, going up and double-clicking;
    ''' right-button messages are not included, so context menus still reach the form.
    ''' </summary>
    Private Const LButtonDown As Int32 = 513
    Private Const LButtonUp As Int32 = 514
    Private Const LButtonDoubleClick As Int32 = 515

#Region "MouseMessageFilter"
    ''' <summary>
    ''' Runs only while LockMe has registered the form with Application.AddMessageFilter, and it
    ''' applies to the whole application, not just this form. Returning True drops the message;
    ''' every other message falls through to the implicit False and is dispatched as usual.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        Select Case m.Msg
            Case LButtonDown, LButtonUp, LButtonDoubleClick
                Return True ' Discard all MouseButtonClicks
            Case Else
        End Select
    End Function
#End Region

    Private Sub frmMojeNaprave_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Records which MDI child is active before calling ZakleniToolbarMDI.
        MDIForm1.ActiveChildName = "frmMojeNaprave"
        ZakleniToolbarMDI()
    End Sub
    Private Sub frmMojeNaprave_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.WindowState = FormWindowState.Maximized

        LoadResStrings(Me)
        LoadResStrings(tabPage1)
        LoadResStrings(StripFolder)
        LoadResStrings(StripFilter)
        LoadResStrings(StripFtp)
        LoadResStrings(StripFtpFolder)
        LoadResStrings(StripFtpFilter)

        lstDevices.SmallImageList = MDIForm1.imgDevices

        lstDevices.Columns.Clear()
        ' Column widths are in pixels; the Location and Description columns are the widest.
        lstDevices.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_Description"), 200, HorizontalAlignment.Left, True))
        lstDevices.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_Location"), 200, HorizontalAlignment.Left, True))
        lstDevices.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_00"), 77, HorizontalAlignment.Left, True))
        lstDevices.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_SerNo"), 70, HorizontalAlignment.Center, True))
        ' The "GNS" group is created here, and EditGroups never removes it even when the groups
        ' dialog no longer lists it.
        lstDevices.Groups.Add(New ListViewGroup("GNS", ResLang.GetString("Res16_MyDev_MyNet")))

        SplitContainer1.SplitterDistance = 565

        lstFiles.Columns.Clear()
        lstFiles.Columns.Add(New ColHeader(ResLang.GetString("Res16_MyDev_Name"), 188, HorizontalAlignment.Left, True))
        lstFiles.Columns.Add(New ColHeader(ResLang.GetString("Res16_MyDev_Modified"), 111, HorizontalAlignment.Left, False))

        lstFilesFtp.Columns.Clear()
        lstFilesFtp.Columns.Add(New ColHeader(ResLang.GetString("Res16_MyDev_Name"), 175, HorizontalAlignment.Left, True))
        lstFilesFtp.Columns.Add(New ColHeader(ResLang.GetString("Res16_MyDev_Source"), 97, HorizontalAlignment.Left, False))
        ' Zero width keeps this column in the item's SubItems while hiding it from view;
        ' lstFilesFtp_DrawSubItem custom-draws only subitems from index 2 upward.
        lstFilesFtp.Columns.Add(New ColHeader(ResLang.GetString("Res16_MyDev_PC"), 0, HorizontalAlignment.Left, False))

        ' The FTP tab starts out hidden and is shown only by RefreshTabFtp, once a device with
        ' FtpDownload is selected.
        TabControlHidden = New TabControl
        TabControlHidden.TabPages.Add(tabPage1.TabPages("FTP"))

        ' Must run after the designer controls exist, because the menu items borrow images from
        ' btnUp, btnNew, lstFileImage and the MDI toolbar.
        NapolniMenuPopup()

        ' FileExplorer receives the FileWatcher, and this form forwards the watcher's Created,
        ' Deleted and Renamed events to it further down.
        FileExplorer = New objFileExplorer(Me, lstFiles, lblFolder, FileWatcher)
        FtpExplorer = New objFtpExplorer(lstFilesFtp, btnSelect, btnDownloadFtp)

        ' Device data is read only after all three lists have their columns and groups.
        MyDevices.ReadMyDevicesXML()
    End Sub
    Private Sub NapolniMenuPopup()
        ' The last argument becomes each item's Name, which is the key PopupFiles_Click switches
        ' on; all three popup menus share that one handler.
        PopupFiles.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res16_MyDev_LevelUp"), btnUp.Image, AddressOf PopupFiles_Click, "LevelUp"))
        PopupFiles.Items.Add(New ToolStripSeparator)
        PopupFiles.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_DefaultFolder"), DefaultFolder.Image, AddressOf PopupFiles_Click, "DefaultFolder"))
        PopupFiles.Items.Add(New ToolStripSeparator)
        PopupFiles.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res16_MyDev_RefreshList"), lstFileImage.Images("RefreshList"), AddressOf PopupFiles_Click, "RefreshList"))

        ' lstDevices_MouseUp enables and disables these entries by position: 0 is RefreshComm, 3
        ' is EditDevice and 4 is DeleteDevice, with separators at 1 and 5. Inserting or reordering
        ' items here breaks that mapping.
        PopupDevices.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res16_MyDev_RefreshComm"), MDIForm1.cmdRefresh.Image, AddressOf PopupFiles_Click, "RefreshComm"))
        PopupDevices.Items.Add(New ToolStripSeparator)
        PopupDevices.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_New") & "...", btnNew.Image, AddressOf PopupFiles_Click, "NewDevice"))
        PopupDevices.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_10") & "...", btnEdit.Image, AddressOf PopupFiles_Click, "EditDevice"))
        PopupDevices.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_L23"), btnDelete.Image, AddressOf PopupFiles_Click, "DeleteDevice"))
        PopupDevices.Items.Add(New ToolStripSeparator)
        PopupDevices.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_Groups") & "...", btnGroups.Image, AddressOf PopupFiles_Click, "EditGroups"))

        ' PopupFtp_Opening looks these entries up by Name, so their order does not matter.
        PopupFtp.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res23_SelectAll"), lstFileImage.Images("SelectAll"), AddressOf PopupFiles_Click, "SelectAll"))
        PopupFtp.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res23_SelectNone"), lstFileImage.Images("SelectNone"), AddressOf PopupFiles_Click, "SelectNone"))
        PopupFtp.Items.Add(New ToolStripSeparator)
        PopupFtp.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_DownloadSelected"), btnDownloadFtp.Image, AddressOf PopupFiles_Click, "DownloadFtp"))
        PopupFtp.Items.Add(New ToolStripSeparator)
        PopupFtp.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res11_Button_DeleteSelected"), lstFileImage.Images("DeleteFtp"), AddressOf PopupFiles_Click, "DeleteFtp"))
        PopupFtp.Items.Add(New ToolStripSeparator)
        PopupFtp.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res16_MyDev_RefreshList"), btnRefreshFtp.Image, AddressOf PopupFiles_Click, "RefreshFtp"))
    End Sub

    ''' <summary>
    ''' sender.Name is resolved at run time against the clicked ToolStripMenuItem. Every branch ends
    ''' with the cursor reset to Default, including branches that never changed it.
    ''' </summary>
    Public Sub PopupFiles_Click(sender As Object, e As EventArgs)
        Select Case sender.Name
            Case "RefreshComm"
                Me.Cursor = Cursors.AppStarting
                MyDevices.RefreshComm()

            Case "NewDevice"
                NewDevice()

            Case "EditDevice"
                EditDevice()

            Case "DeleteDevice"
                DeleteDevice()

            Case "EditGroups"
                EditGroups()

            Case "LevelUp"
                FileExplorer.LevelUp()

            Case "DefaultFolder"
                FileExplorer.DefaultFolder()

            Case "RefreshList"
                FileExplorer.GetFiles()

            Case "SelectAll"
                ' Each change of Checked raises ItemCheck and ItemChecked, so FtpFiles and the
                ' download button stay in step with the list.
                For Each obj As ListViewItem In lstFilesFtp.Items
                    obj.Checked = True
                Next

            Case "SelectNone"
                For Each obj As ListViewItem In lstFilesFtp.Items
                    obj.Checked = False
                Next

            Case "DownloadFtp"
                Me.Cursor = Cursors.WaitCursor
                FtpDownloadFiles()

            Case "DeleteFtp"
                Me.Cursor = Cursors.WaitCursor
                FtpDeleteFiles()

            Case "RefreshFtp"
                Me.Cursor = Cursors.WaitCursor
                FtpScanDevice()

        End Select
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnGroups_Click(sender As Object, e As EventArgs) Handles btnGroups.Click
        EditGroups()
    End Sub
    Private Sub EditGroups()
        ' Edit groups:
        '         Only add new groups or rename existing
        '         Cannot delete or rearrange groups.
        If frmMyGroups.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The device group dictionary is rebuilt entirely from the dialog, keyed by each item's
        ' Tag with its Text as the header.
        MyDevices.Groups.Clear()

        Dim ListGroup As List(Of ListViewGroup) = New List(Of ListViewGroup)
        ' Existing groups are removed and re-added, so they end up in dialog order after any
        ' groups the dialog omits. Example: with [GNS, A, B] and dialog items [B, C], this loop
        ' gives [GNS, A, B, C]; the cleanup below then drops A, leaving [GNS, B, C].
        For Each it In frmMyGroups.ListView1.Items
            MyDevices.Groups.Add(it.Tag, it.Text)
            ' If group does not yet exist (by tag) => create new
            If lstDevices.Groups.Item(it.Tag) Is Nothing Then
                lstDevices.Groups.Add(New ListViewGroup(it.Tag.ToString, it.Text.ToString))
            Else
                ' If group with Tag exists, I need to make sure, that the groups are sorted in the same sequence
                '   - problem with same name, but other tag. Then I just rename group with old name to new tag.
                Dim gr As ListViewGroup = lstDevices.Groups.Item(it.Tag)
                lstDevices.Groups.Remove(gr)                ' group with same tag does not exists anymore
                lstDevices.Groups.Add(gr)       'readd at the end
            End If
        Next
        ' delete all groups we dont need anymore
        For Each gr As ListViewGroup In lstDevices.Groups
            If MyDevices.Groups.ContainsKey(gr.Name) Then
                gr.Header = MyDevices.Groups.Item(gr.Name)
            Else
                ListGroup.Add(gr)
            End If
        Next
        For Each gr As ListViewGroup In ListGroup
            If gr.Name <> "GNS" Then lstDevices.Groups.Remove(gr)
        Next
        ListGroup.Clear()
        ' Saves the rebuilt group set.
        MyDevices.SaveXML()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        NewDevice()
    End Sub
    Private Sub NewDevice()
        ' At most 200 devices are allowed; the check runs before the dialog opens.
        If MyDevices.Devices.Count >= 200 Then
            MsgMaximumDevices(200)
            Exit Sub
        End If

        ' Edit is 0 here for a new device and 1 in EditDevice; the dialog reads it to choose its
        ' mode.
        frmMyNewDevice.Edit = 0
        If frmMyNewDevice.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        EditDevice()
    End Sub
    Private Sub EditDevice()
        If lstDevices.SelectedItems.Count = 0 Then Exit Sub
        frmMyNewDevice.Edit = 1
        ' YearSubFolders is captured before the dialog so a change to it can be detected
        ' afterwards.
        Dim yr As Boolean = MyDevices.SelectedDevice.YearSubFolders
        If frmMyNewDevice.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Compared against the folder FileExplorer currently shows, not against the device's
        ' earlier path.
        Dim pathChanged As Boolean = MyDevices.SelectedDevice.Path <> FileExplorer.Folder
        If pathChanged Then
            FileExplorer.Folder = MyDevices.SelectedDevice.Path
            FileExplorer.GetFiles()
        End If
        ' The dialog may have switched FtpDownload on or off, so the FTP tab is shown or hidden
        ' again. The FTP list that follows is refilled only when the path or year subfolders
        ' changed and the filter is not "AllFilesFtp"; that condition uses And, which evaluates
        ' every operand.
        RefreshTabFtp()
        ' if path or year subfolders changed => refill FTP list from collection
        If MyDevices.SelectedDevice.FtpDownload And (pathChanged Or MyDevices.SelectedDevice.YearSubFolders <> yr) And FtpExplorer.FilterFiles <> "AllFilesFtp" Then FtpExplorer.AddFilesFromCollection()

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteDevice()
    End Sub
    Private Sub DeleteDevice()
        If lstDevices.SelectedItems.Count = 0 Then Exit Sub
        If Not MsgDeleteDevice() Then Exit Sub
        ' SelectedItems(0) is read for the dictionary removal first; once the list item is
        ' removed, the selection no longer contains it.
        MyDevices.Devices.Remove(lstDevices.SelectedItems(0).Tag)
        lstDevices.Items.Remove(lstDevices.SelectedItems(0))
        MyDevices.SaveXML()
    End Sub
    Private Sub lstDevices_DoubleClick(sender As Object, e As EventArgs) Handles lstDevices.DoubleClick
        ' refresh communication
        Me.Cursor = Cursors.AppStarting
        MyDevices.RefreshComm()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub lstDevices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDevices.SelectedIndexChanged
        ' sender is late-bound to the ListView. With nothing selected, the folder label, the
        ' explorer folder and SelectedDevice are cleared and the FTP tab is hidden. GetFiles below
        ' still runs, with an empty folder.
        If sender.SelectedItems.Count = 0 Then
            lblFolder.Text = ""
            FileExplorer.Folder = ""
            MyDevices.SelectedDevice = Nothing
            If tabPage1.TabPages.ContainsKey("FTP") Then TabControlHidden.TabPages.Add(tabPage1.TabPages("FTP"))
        Else
            ' Devices is keyed by the list item's Tag.
            MyDevices.SelectedDevice = MyDevices.Devices.Item(sender.SelectedItems(0).Tag)
            ' Must come after SelectedDevice is assigned, because RefreshTabFtp reads it.
            RefreshTabFtp()

            FileExplorer.Folder = MyDevices.SelectedDevice.SelectedPath_Files
            FtpExplorer.AddFilesFromCollection()
            ' Restores the tab this device last used, as saved by tabPage1_SelectedIndexChanged.
            ' It falls back to "Files" when that tab is not currently shown, for example a hidden
            ' FTP tab.
            If tabPage1.TabPages.ContainsKey(MyDevices.SelectedDevice.SelectedTab) Then
                tabPage1.SelectedTab = tabPage1.TabPages(MyDevices.SelectedDevice.SelectedTab)
            Else
                tabPage1.SelectedTab = tabPage1.TabPages("Files")
            End If
        End If
        FileExplorer.GetFiles()
    End Sub
    Private Sub RefreshTabFtp()
        ' SelectedDevice must not be Nothing here. The ContainsKey checks make showing or hiding
        ' the tab a no-op when it is already in that state; a re-shown tab is appended after the
        ' other pages.
        If MyDevices.SelectedDevice.FtpDownload Then
            ' Device Needs FTP => show tab
            If TabControlHidden.TabPages.ContainsKey("FTP") Then tabPage1.TabPages.Add(TabControlHidden.TabPages("FTP"))
            FtpExplorer.FolderPC = MyDevices.SelectedDevice.SelectedPath_Ftp
            ' The button caption comes from the selected device's default indexed member, using
            ' the PC folder key just assigned.
            btnFtpFolder.Text = MyDevices.SelectedDevice(FtpExplorer.FolderPC)
        Else
            ' Device does not need FTP => hide tab
            If tabPage1.TabPages.ContainsKey("FTP") Then TabControlHidden.TabPages.Add(tabPage1.TabPages("FTP"))
        End If
        lblFtpHost.Text = MyDevices.SelectedDevice.Host
    End Sub
    Private Sub lstDevices_MouseUp(sender As Object, e As MouseEventArgs) Handles lstDevices.MouseUp
        Dim EnPopup As Boolean = True
        ' Edit, Delete and Refresh are enabled only when a device is selected; see the index
        ' layout in NapolniMenuPopup.
        If lstDevices.SelectedItems.Count = 0 Then EnPopup = False
        PopupDevices.Items(0).Enabled = EnPopup
        PopupDevices.Items(3).Enabled = EnPopup
        PopupDevices.Items(4).Enabled = EnPopup

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopupDevices.Show(Cursor.Position)
        End If
    End Sub

    Private Sub tabPage1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabPage1.SelectedIndexChanged
        If MyDevices.SelectedDevice Is Nothing Then Exit Sub
        ' Remembers the chosen tab per device so the next selection can restore it.
        MyDevices.SelectedDevice.SelectedTab = sender.SelectedTab.Name
    End Sub
    Private Sub lstFiles_MouseUp(sender As Object, e As MouseEventArgs) Handles lstFiles.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopupFiles.Show(Cursor.Position)
        End If
    End Sub

    Private Sub Filter_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles Filter.DropDownItemClicked
        ' Clicked entries with empty Text leave the current filter unchanged.
        If e.ClickedItem.Text = "" Then Exit Sub
        Filter.Image = e.ClickedItem.Image
        Filter.Text = e.ClickedItem.Text

        FileExplorer.ChangeFilter(e.ClickedItem.Name.ToString)
    End Sub

    Private Sub btnRefreshList_Click(sender As Object, e As EventArgs) Handles btnRefreshList.Click
        FileExplorer.GetFiles()
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        FileExplorer.LevelUp()
    End Sub

    Private Sub lstFiles_DoubleClick(sender As Object, e As EventArgs) Handles lstFiles.DoubleClick
        FileExplorer.OpenFileDir(sender)
    End Sub

    Private Sub lstFiles_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstFiles.ColumnClick
        ' The local file list uses SortListViewDir, while the FTP list uses SortListView.
        SortListViewDir(sender, CByte(e.Column))
    End Sub

    ''' <summary>
    ''' Each watcher event is passed unchanged to FileExplorer, which keeps lstFiles in step with
    ''' the folder on disk.
    ''' </summary>
    Private Sub FileWatcher_Created(sender As Object, e As FileSystemEventArgs) Handles FileWatcher.Created
        FileExplorer.WatcherCreated(sender, e)
    End Sub

    Private Sub FileWatcher_Deleted(sender As Object, e As FileSystemEventArgs) Handles FileWatcher.Deleted
        FileExplorer.WatcherDeleted(sender, e)
    End Sub

    Private Sub FileWatcher_Renamed(sender As Object, e As RenamedEventArgs) Handles FileWatcher.Renamed
        FileExplorer.WatcherRenamed(sender, e)
    End Sub

    Private Sub lstDevices_Disposed(sender As Object, e As EventArgs) Handles lstDevices.Disposed
        ' Stops watcher events once the device list is being torn down.
        FileWatcher.EnableRaisingEvents = False
    End Sub

    ''' <summary>
    ''' LockMe(False) disables ToolStrip2, shows the wait cursor and starts swallowing left clicks;
    ''' LockMe(True) reverses each step. The wrappers below pair the two calls without Try/Finally,
    ''' so unlocking happens only when the wrapped call returns normally.
    ''' </summary>
    Private Sub LockMe(ByVal Enabled As Boolean)
        ToolStrip2.Enabled = Enabled
        If Enabled Then
            Application.RemoveMessageFilter(Me)
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.WaitCursor
            Application.AddMessageFilter(Me)
        End If

    End Sub
    Private Sub FtpScanDevice()
        ' Scan all files on a folder in device
        LockMe(False)
        FtpExplorer.ScanDevice()
        LockMe(True)
    End Sub

    Private Sub FtpDownloadFiles()
        ' Download selected files to folder on PC
        LockMe(False)
        FtpExplorer.DownloadFiles()
        LockMe(True)
    End Sub

    Private Sub FtpDeleteFiles()
        ' Delete selected files
        LockMe(False)
        FtpExplorer.DeleteFiles()
        LockMe(True)
    End Sub

    ''' <summary>
    ''' This is a MouseUp handler, so releasing any mouse button over the button starts a scan.
    ''' </summary>
    Private Sub btnRefreshFtp_MouseUp(sender As Object, e As MouseEventArgs) Handles btnRefreshFtp.MouseUp
        FtpScanDevice()
    End Sub

    Private Sub btnDownloadFtp_MouseUp(sender As Object, e As MouseEventArgs) Handles btnDownloadFtp.MouseUp
        FtpDownloadFiles()
    End Sub

    Private Sub btnSelectAll_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles btnSelect.DropDownItemClicked
        FtpExplorer.SelectFiles(e.ClickedItem.Name.ToString)
    End Sub

    Private Sub lstFilesFtp_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles lstFilesFtp.DrawColumnHeader
        ' Headers use default drawing; only subitems get custom handling.
        e.DrawDefault = True
    End Sub
    Private Sub lstFilesFtp_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles lstFilesFtp.DrawSubItem
        ' Default drawing is used for the name and source columns and for files not yet on the PC.
        ' Because Or evaluates every operand, the FtpFiles lookup runs for every subitem, and it
        ' needs SelectedDevice to be set.
        If e.SubItem Is e.Item.SubItems(0) Or e.SubItem Is e.Item.SubItems(1) Or Not MyDevices.SelectedDevice.FtpFiles(e.Item.Tag).IsFileOnPC Then e.DrawDefault = True : Exit Sub
        e.DrawDefault = False
        e.DrawBackground()

        Dim img As Image = lstFileImage.Images("FileOnPC")
        ' Draws the "FileOnPC" icon at the cell's top-left corner and the text just after it.
        ' Example: for a cell at X=272 and a 16-pixel icon, the text starts at X=288.
        e.Graphics.DrawImage(img, e.SubItem.Bounds.Location)
        ' The brush matches the subitem's ForeColor and is disposed when the Using block ends.
        Using br As New SolidBrush(e.SubItem.ForeColor)
            e.Graphics.DrawString(e.SubItem.Text, e.SubItem.Font, br, e.SubItem.Bounds.Location.X + img.Width, e.SubItem.Bounds.Location.Y)
        End Using

    End Sub
    Private Sub lstFilesFtp_MouseUp(sender As Object, e As MouseEventArgs) Handles lstFilesFtp.MouseUp
        ' Show popup if right mouse button clicked
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopupFtp.Show(Cursor.Position)
        End If

    End Sub
    Private Sub PopupFtp_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles PopupFtp.Opening

        ' Select All and Select None need at least one item; Download and Delete need at least one
        ' checked item.
        If lstFilesFtp.Items.Count = 0 Then
            PopupFtp.Items("SelectAll").Enabled = False
            PopupFtp.Items("SelectNone").Enabled = False
        Else
            PopupFtp.Items("SelectAll").Enabled = True
            PopupFtp.Items("SelectNone").Enabled = True
        End If

        If lstFilesFtp.CheckedItems.Count = 0 Then
            PopupFtp.Items("DownloadFtp").Enabled = False
            PopupFtp.Items("DeleteFtp").Enabled = False
        Else
            PopupFtp.Items("DownloadFtp").Enabled = True
            PopupFtp.Items("DeleteFtp").Enabled = True
        End If

    End Sub

    Private Sub btnFtpFolder_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles btnFtpFolder.DropDownItemClicked
        ' ChangeFolderPC returns the caption to show for the newly chosen PC folder.
        btnFtpFolder.Text = FtpExplorer.ChangeFolderPC(e.ClickedItem.Name.ToString)
    End Sub

    Private Sub FilterGroupFtp_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles FilterGroupFtp.DropDownItemClicked
        ' Same empty-Text guard as the local file filter.
        If e.ClickedItem.Text = "" Then Exit Sub
        FilterGroupFtp.Image = e.ClickedItem.Image
        FilterGroupFtp.Text = e.ClickedItem.Text

        FtpExplorer.ChangeFilterGroup(e.ClickedItem.Name.ToString)
    End Sub

    Private Sub FilterFileFtp_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles FilterFileFtp.DropDownItemClicked
        If e.ClickedItem.Text = "" Then Exit Sub
        FilterFileFtp.Image = e.ClickedItem.Image
        FilterFileFtp.Text = e.ClickedItem.Text

        FtpExplorer.ChangeFilterFile(e.ClickedItem.Name.ToString)
    End Sub

    Private Sub lstFilesFtp_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstFilesFtp.ColumnClick
        SortListView(sender, CByte(e.Column))
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so the new state comes from NewValue; any
    ''' state other than Unchecked counts as checked. The FTP file record is found through the
    ''' item's Tag.
    ''' </summary>
    Private Sub lstFilesFtp_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstFilesFtp.ItemCheck
        Dim strKey As String = lstFilesFtp.Items.Item(e.Index).Tag
        MyDevices.SelectedDevice.FtpFiles.Item(strKey).Checked = (e.NewValue <> CheckState.Unchecked)
    End Sub

    Private Sub lstFilesFtp_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lstFilesFtp.ItemChecked
        ' ItemChecked fires after the change, so CheckedItems already reflects it here, which is
        ' not yet true in ItemCheck.
        If lstFilesFtp.CheckedItems.Count = 0 Then
            btnDownloadFtp.Enabled = False
        Else
            btnDownloadFtp.Enabled = True
        End If
    End Sub

    Private Sub lstFilesFtp_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstFilesFtp.ItemSelectionChanged
        ' Every selection is undone at once, so rows never stay highlighted and check boxes are
        ' the only way to pick FTP files.
        e.Item.Selected = False
    End Sub

    Private Sub frmMojeNaprave_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Saves device data one last time when the form is disposed.
        MyDevices.SaveXML()
    End Sub
End Class
