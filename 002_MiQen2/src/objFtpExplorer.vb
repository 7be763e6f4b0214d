' Runs the FTP file browser for the selected device: it scans the device's folders into a
' ListView, downloads checked files to the PC, deletes checked files on the server, and filters or
' selects the listed files. Each operation asks for a login when the device needs one, puts a new
' objFtpClient in the WithEvents field, and takes its results back through that client's events. A
' scan gathers files in FtpFiles_Temp, then moves them one folder group at a time into FtpFiles
' and the list, keyed by folder key plus FTP path. List items carry that key in Tag and Name, so
' download and delete find their files through it. The filters act only when items are added, so
' changing one rebuilds the list.
Imports System.IO

Public Class objFtpExplorer
    ''' <summary>
    ''' The Handles clauses below are bound to whichever client this field holds; each operation
    ''' sets a new client here and clears it when done.
    ''' </summary>
    Private WithEvents FtpClient As objFtpClient

    ''' <summary>
    ''' "AllFilesFtp" shows every file; AddFileToList also knows "NotOnPC" and "NewFilesFtp".
    ''' </summary>
    Public FilterFiles As String = "AllFilesFtp"
    ''' <summary>
    ''' "AllGroupsFtp" shows every group; any other value is compared with each file's GroupKey.
    ''' </summary>
    Public FilterGroups As String = "AllGroupsFtp"
    Public FolderPC As String
    Private FileList As ListView
    Private btnSelect As ToolStripDropDownButton
    Private btnDownload As ToolStripDropDownButton
    Private StatusBarDownload As frmStatusDownloadWeb
    ''' <summary>
    ''' Times the whole download run, not each file, so the time-left estimate covers all remaining
    ''' bytes.
    ''' </summary>
    Private SpeedTimer As New Stopwatch
    ''' <summary>
    ''' Sum of the sizes of the files marked DownloadMe; the base for the overall percentage.
    ''' </summary>
    Private TotalBytes As Long
    Private BytesDownloaded As Long
    ''' <summary>
    ''' The file being downloaded; the progress, completion and cancel handlers all read it.
    ''' </summary>
    Private FileDownloading As objFtpFile

    Sub New(ByVal myFileList As ListView, ByVal myBtnSelect As ToolStripDropDownButton, ByVal myBtnDownload As ToolStripDropDownButton)
        Me.FileList = myFileList
        Me.btnSelect = myBtnSelect
        Me.btnDownload = myBtnDownload
    End Sub

    Public Sub ScanDevice()
        ' Folder definitions are reloaded for the device type before each scan.
        MyDevices.SelectedDevice.FtpFileSystem.LoadFoldersSMA(MyDevices.SelectedDevice.Type)
        Dim Username As String = ""
        Dim Password As String = ""
        ' Cancelling the login returns before the file collection or the list is touched.
        If MyDevices.SelectedDevice.LoginRequired(Username, Password) Then
            frmLogin.txtUserName.Text = MyDevices.SelectedDevice.Username
            frmLogin.txtPassword.Text = MyDevices.SelectedDevice.Password
            If frmLogin.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Username = frmLogin.txtUserName.Text
            Password = frmLogin.txtPassword.Text
        End If

        ' Old results are dropped and the list is rebuilt empty but with its groups, so scanned
        ' files have groups to land in.
        MyDevices.SelectedDevice.FtpFiles.Clear()
        AddFilesFromCollection()

        FtpClient = New objFtpClient(MyDevices.SelectedDevice.Host, Username, Password)
        Dim KeepAlive As Boolean = True
        Dim MyFoldersCount As Byte = MyDevices.SelectedDevice.FtpFileSystem.Folders.Count
        ZakleniMDI(False)
        MdiStatusBar_Ini("SearchingFiles", MyFoldersCount, ProgressBarStyle.Blocks)
        Dim i As Byte = 1
        Dim LastSubGroup As String = ""
        ' Files are flushed to the list whenever the GroupKey changes. With folders A1, A2 (group
        ' A) and then B1, A1 and A2 build up in Temp, are flushed when B1 begins, and B1's files
        ' are flushed after the loop. Folders of one group that are not next to each other get
        ' flushed in several parts.
        For Each MyFolder As KeyValuePair(Of String, objFtpFolder) In MyDevices.SelectedDevice.FtpFileSystem.Folders
            If LastSubGroup <> MyFolder.Value.GroupKey Then
                If LastSubGroup = "" Then
                    ' The first folder starts Temp empty, so leftovers from an earlier operation
                    ' are not shown.
                    MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
                Else
                    AddFilesFromRefresh()
                End If
                LastSubGroup = MyFolder.Value.GroupKey
            End If
            ' KeepAlive is True for every folder except the final one, where it turns False, so
            ' the last scan does not keep the control connection open.
            If i = MyFoldersCount Then KeepAlive = False
            ' A failed scan ends the loop, but the files found so far are still flushed below; the
            ' login is then not kept, so a wrong password is asked for again.
            If Not FtpClient.ScanDirectory(MyFolder.Value.PathFtp, MyFolder.Key, KeepAlive) Then Username = "" : Password = "" : Exit For
            MdiStatusBar_Povecaj(1)
            i += 1
        Next
        ' Flushes the last group, and also whatever a failed scan found before it stopped.
        AddFilesFromRefresh()
        MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
        MdiStatusBar_Hide()
        ZakleniMDI(True)
        FtpClient = Nothing
        ' After a failed scan the stored credentials are blank.
        MyDevices.SelectedDevice.SetLastPassword(Username, Password)
    End Sub

    Private Sub NewFileFound(ByVal FileInfo As objFtpFileInfo, ByVal FolderKey As String) Handles FtpClient.NewFileFound
        ' The folder key looks up the folder's group key and subgroup text, which the list uses
        ' for grouping and its second column.
        Dim newFile As New objFtpFile(FileInfo, FolderKey, MyDevices.SelectedDevice.FtpFileSystem.Folders(FolderKey).GroupKey, MyDevices.SelectedDevice.FtpFileSystem.Folders(FolderKey).SubGroupText)
        ' The local path depends on the trigger year, so the same name in different years maps to
        ' different local files.
        newFile.IsFileOnPC = File.Exists(MyDevices.SelectedDevice.FileDownloadFullName(newFile.FullNamePC, newFile.TriggerDateTime.Year))
        ' Found files stay hidden until the next flush in AddFilesFromRefresh.
        MyDevices.SelectedDevice.FtpFiles_Temp.Add(newFile)
    End Sub

    Private Sub AddFilesFromRefresh()
        ' An empty Temp returns early, before BeginUpdate, so there is no unmatched EndUpdate.
        If MyDevices.SelectedDevice.FtpFiles_Temp.Count = 0 Then Exit Sub
        MyDevices.SelectedDevice.FtpFiles_Temp.Sort(New FileNameComparer)
        FileList.BeginUpdate()
        For Each MyFile As objFtpFile In MyDevices.SelectedDevice.FtpFiles_Temp
            ' The key joins folder key and FTP path; DeleteFiles builds the same key to find the
            ' item and entry again.
            Dim FileKey As String = MyFile.FolderKey & MyFile.FullNameFtp
            AddFileToList(FileKey, MyFile)
            ' Every scanned file goes into FtpFiles even when a filter keeps it out of the list,
            ' so changing a filter later can show it.
            MyDevices.SelectedDevice.FtpFiles.Add(FileKey, MyFile)
        Next
        FileList.EndUpdate()
        MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
    End Sub

    Sub AddFilesFromCollection()
        FileList.BeginUpdate()
        FileList.Items.Clear()
        FileList.Groups.Clear()
        ' btnSelect turns on again in AddFileToList once an item passes the filters; btnDownload
        ' is not enabled by this code.
        btnDownload.Enabled = False
        btnSelect.Enabled = False

        For Each MyGroup As KeyValuePair(Of String, String) In MyDevices.SelectedDevice.FtpFileSystem.FolderGroups
            ' Groups are added under their keys so AddFileToList can find a file's group by
            ' GroupKey.
            FileList.Groups.Add(New ListViewGroup(MyGroup.Key, MyGroup.Value))
        Next

        For Each MyFile As KeyValuePair(Of String, objFtpFile) In MyDevices.SelectedDevice.FtpFiles
            AddFileToList(MyFile.Key, MyFile.Value)
        Next
        FileList.EndUpdate()
    End Sub

    Private Sub AddFileToList(ByVal Key As String, ByVal MyFile As objFtpFile)
        ' The group filter is tested first; a file outside the chosen group is skipped whatever
        ' the file filter says.
        If FilterGroups <> "AllGroupsFtp" AndAlso FilterGroups <> MyFile.GroupKey Then Exit Sub

        Select Case FilterFiles
            Case "NotOnPC"
                If MyFile.IsFileOnPC Then Exit Sub
            Case "NewFilesFtp"
                ' Only files triggered strictly after the last download time pass: with
                ' LastDownloadTime 10:00, a file at 10:00 is hidden and one at 10:01 is shown.
                If MyFile.TriggerDateTime <= MyDevices.SelectedDevice.LastDownloadTime Then Exit Sub
        End Select

        ' The item carries the name without extension, and the extension becomes its image key for
        ' the icon.
        Dim MyItem As New ListViewItem(System.IO.Path.GetFileNameWithoutExtension(MyFile.Name))
        MyItem.Tag = Key
        MyItem.Name = Key
        MyItem.Group = FileList.Groups.Item(MyFile.GroupKey)
        MyItem.Checked = MyFile.Checked
        MyItem.ImageKey = MyFile.Extension
        MyItem.SubItems.Add(MyFile.SubGroupText)
        ' Adds an empty third column.
        MyItem.SubItems.Add("")
        FileList.Items.Add(MyItem)
        btnSelect.Enabled = True
    End Sub

    Public Sub DownloadFiles()
        Dim Username As String = ""
        Dim Password As String = ""
        ' The overwrite question is asked before counting, because the answer decides which
        ' checked files are counted.
        Dim Overwrite As Boolean = OverwriteFiles()
        Dim FilesCount As Long = 0
        TotalBytes = GetTotalBytes(Overwrite, FilesCount)
        ' When nothing needs downloading, the method returns before any login prompt or
        ' connection.
        If FilesCount = 0 Then Exit Sub
        If MyDevices.SelectedDevice.LoginRequired(Username, Password) Then
            frmLogin.txtUserName.Text = MyDevices.SelectedDevice.Username
            frmLogin.txtPassword.Text = MyDevices.SelectedDevice.Password
            If frmLogin.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Username = frmLogin.txtUserName.Text
            Password = frmLogin.txtPassword.Text
        End If
        Dim KeepAlive As Boolean = True

        FtpClient = New objFtpClient(MyDevices.SelectedDevice.Host, Username, Password)
        ' The status window appears only when more than 2048 bytes are due; with none,
        ' ProgressChanged returns at once.
        If TotalBytes > 2048 Then
            ZakleniMDI(False)
            StatusBarDownload = New frmStatusDownloadWeb(1, ResLang.GetString("Res40_Download_Download"), FtpClient)
            BytesDownloaded = 0
            StatusBarDownload.Owner = MDIForm1
            StatusBarDownload.Show()
            Application.DoEvents()
        Else
            StatusBarDownload = Nothing
        End If

        Dim i As Long = 1
        SpeedTimer.Reset()
        SpeedTimer.Start()
        For Each Item As ListViewItem In FileList.CheckedItems
            ' i counts only files marked DownloadMe, which matches FilesCount. KeepAlive
            ' therefore turns False on the last file actually downloaded.
            If i = FilesCount Then KeepAlive = False
            FileDownloading = MyDevices.SelectedDevice.FtpFiles(Item.Tag)
            If FileDownloading.DownloadMe Then
                ' A failed download returns at once, so the password is not saved and no OK
                ' completion runs here.
                If Not FtpClient.DownloadFile(FileDownloading.FullNameFtp, MyDevices.SelectedDevice.FileDownloadFullName(FileDownloading.FullNamePC, FileDownloading.TriggerDateTime.Year), KeepAlive) Then Exit Sub
                i += 1
            End If
        Next
        MyDevices.SelectedDevice.SetLastPassword(Username, Password)
        ' On success the teardown in ActionCompleted is called directly with "OK".
        ActionCompleted("OK", Nothing)
    End Sub

    ''' <summary>
    ''' Whether the client reports the result or the operation ends, this releases the client, stops
    ''' the timer, closes the status window and unlocks the main window before any message is shown.
    ''' </summary>
    Private Sub ActionCompleted(ByVal Status As String, ByVal ex As System.Exception) Handles FtpClient.ActionCompleted
        FtpClient = Nothing
        SpeedTimer.Stop()
        If Not StatusBarDownload Is Nothing Then
            StatusBarDownload.Close()
            StatusBarDownload.Dispose()
        End If
        MdiStatusBar_Hide()
        ZakleniMDI(True)

        Dim NeedRefresh As Boolean = False
        Dim MsgGroup As String = ""
        If Not ex Is Nothing Then
            ' Login and host failures are recognised from the exception text and reported on their
            ' own; they return early whatever Status holds.
            If ex.Message.Contains("(530)") Or ex.Message.Contains("(503)") Then MsgGroup = "InvalidUserNameOrPwd"
            If ex.Message.Contains("remote name") Then MsgGroup = "InvalidHost"
            If MsgGroup <> "" Then MsgErrorFTP(MsgGroup, "") : Exit Sub
        End If

        Select Case Status
            Case "OK"
                'Nothing
            Case "Cancel"
                ' A cancelled download leaves the current file incomplete, so it is marked as not
                ' on the PC and the list is redrawn.
                If FileDownloading.IsFileOnPC Then
                    FileDownloading.IsFileOnPC = False
                    NeedRefresh = True
                End If
            Case "ErrorDownload"
                If FileDownloading.IsFileOnPC Then
                    FileDownloading.IsFileOnPC = False
                    NeedRefresh = True
                End If
                ' This branch, like those below, reads ex.Message and so expects an exception with
                ' the status.
                MsgErrorFTP(Status, ex.Message)
            Case "ErrorScan", "ErrorDelete"
                MsgErrorFTP(Status, ex.Message)
            Case Else
                MsgErrorFTP("Unknown", ex.Message)
        End Select
        If NeedRefresh Then FileList.Refresh()
    End Sub

    Private Sub FileDownloadCompleted() Handles FtpClient.FileDownloadCompleted
        ' Redraws only when the flag really changes.
        If Not FileDownloading.IsFileOnPC Then
            FileDownloading.IsFileOnPC = True
            FileList.Refresh()
        End If

        ' LastDownloadTime moves only forward, to the latest trigger time downloaded, so
        ' "NewFilesFtp" then hides these files.
        If FileDownloading.TriggerDateTime > MyDevices.SelectedDevice.LastDownloadTime Then
            MyDevices.SelectedDevice.LastDownloadTime = FileDownloading.TriggerDateTime
        End If
    End Sub

    Private Sub ProgressChanged(ByVal BytesBuffer As Integer, ByVal BytesFile As Long) Handles FtpClient.ProgressChanged
        If IsNothing(StatusBarDownload) Then Exit Sub
        BytesDownloaded += BytesBuffer
        Dim PercentDownload As Short
        ' Overall percentage over all files, capped at 100. For example, 2,500 of 10,000 bytes
        ' gives 25.0, shown as 25.
        Dim PercentValue As Double = (CDbl(BytesDownloaded) / CDbl(TotalBytes)) * 100
        If PercentValue > 100 Then PercentValue = 100
        PercentDownload = Integer.Parse(Math.Truncate(PercentValue).ToString)
        StatusBarDownload.Bar1.Value = PercentDownload
        StatusBarDownload.Text = ResLang.GetString("Res15_Status_Downloading") & " (" & PercentDownload & "%)"
        StatusBarDownload.lblStatus1.Text = ResLang.GetString("Res15_Status_File") & " " & Path.GetFileNameWithoutExtension(FileDownloading.Name)
        ' Per-file percentage, from this file's bytes so far over its Size, shown with the file's
        ' size.
        StatusBarDownload.lblStatus2.Text = Integer.Parse(Math.Truncate((CDbl(BytesFile) / CDbl(FileDownloading.Size)) * 100).ToString) & ResLang.GetString("Res15_Status_PercentOf") & " " & AutoPredponaByte(FileDownloading.Size)
        ' Static, so the counter survives across calls and downloads and is never reset; it stops
        ' at 50. The time left stays blank for the first 49 calls, then updates on every call.
        Static StatusBarUpdateCounter As Short
        If StatusBarUpdateCounter < 50 Then StatusBarUpdateCounter += 1
        If StatusBarUpdateCounter >= 50 Then
            ' Remaining time scales elapsed time by the share still due: 4,000 ms with 2,500 of
            ' 10,000 bytes gives 4000 × 3 / 1000 + 1 = 13 seconds.
            Dim SecondsLeft As Integer = (SpeedTimer.ElapsedMilliseconds * (TotalBytes / BytesDownloaded - 1) / 1000) + 1
            StatusBarDownload.lblTimeLeft.Text = ResLang.GetString("Res10_MDI_5_TimeLeft") & " " & FormatTimeStatus(SecondsLeft)
        End If
        ' Lets the window repaint and take input while the download runs on this thread.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Asks once, at the first checked file already on the PC, and returns the answer. With no such
    ''' file it returns True without asking, and then the choice does not matter.
    ''' </summary>
    Private Function OverwriteFiles() As Boolean
        For Each Item As ListViewItem In FileList.CheckedItems
            Dim MyFile As objFtpFile = MyDevices.SelectedDevice.FtpFiles(Item.Tag)
            If File.Exists(MyDevices.SelectedDevice.FileDownloadFullName(MyFile.FullNamePC, MyFile.TriggerDateTime.Year)) Then
                Return MsgReplaceFilesFtp()
            End If
        Next
        Return True
    End Function

    Private Function GetTotalBytes(ByVal Overwrite As Boolean, ByRef FilesCount As Long) As Long
        Dim TotalBytes As Long = 0
        For Each Item As ListViewItem In FileList.CheckedItems
            Dim MyFile As objFtpFile = MyDevices.SelectedDevice.FtpFiles(Item.Tag)
            ' Every checked file is reset first, so DownloadMe marks left from an earlier run are
            ' not counted.
            MyFile.DownloadMe = False
            If Overwrite Then
                MyFile.DownloadMe = True
                TotalBytes += MyFile.Size
                ' FilesCount is ByRef and adds to the caller's value, which starts at zero.
                FilesCount += 1
            Else
                If Not File.Exists(MyDevices.SelectedDevice.FileDownloadFullName(MyFile.FullNamePC, MyFile.TriggerDateTime.Year)) Then
                    MyFile.DownloadMe = True
                    TotalBytes += MyFile.Size
                    FilesCount += 1
                End If
            End If
        Next
        Return TotalBytes
    End Function

    Public Sub DeleteFiles()
        If Not MsgDeleteFtpFiles() Then Exit Sub
        Dim Username As String = ""
        Dim Password As String = ""
        If MyDevices.SelectedDevice.LoginRequired(Username, Password) Then
            frmLogin.txtUserName.Text = MyDevices.SelectedDevice.Username
            frmLogin.txtPassword.Text = MyDevices.SelectedDevice.Password
            If frmLogin.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Username = frmLogin.txtUserName.Text
            Password = frmLogin.txtPassword.Text
        End If

        ' The checked files are copied first, so the loop does not read CheckedItems while items
        ' are removed from the list.
        MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
        For Each Item As ListViewItem In FileList.CheckedItems
            MyDevices.SelectedDevice.FtpFiles_Temp.Add(MyDevices.SelectedDevice.FtpFiles(Item.Tag))
        Next
        FtpClient = New objFtpClient(MyDevices.SelectedDevice.Host, Username, Password)
        Dim KeepAlive As Boolean = True
        Dim MyFilesCount As Integer = FileList.CheckedItems.Count
        ZakleniMDI(False)
        MdiStatusBar_Ini("DeletingFiles", MyFilesCount, ProgressBarStyle.Blocks)

        Dim i As Integer = 1
        For Each MyFile As objFtpFile In MyDevices.SelectedDevice.FtpFiles_Temp
            Dim FileKey As String = MyFile.FolderKey & MyFile.FullNameFtp
            If i = MyFilesCount Then KeepAlive = False
            ' A failed delete stops the run; files already deleted stay removed from the list and
            ' collection.
            If Not FtpClient.DeleteFile(MyFile.FullNameFtp, KeepAlive) Then
                MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
                Exit Sub
            End If
            ' The item and the collection entry are found by the key built the same way as in
            ' AddFilesFromRefresh.
            FileList.Items.Remove(FileList.Items(FileKey))
            MyDevices.SelectedDevice.FtpFiles.Remove(FileKey)
            MdiStatusBar_Povecaj(1)
            i += 1
        Next
        MyDevices.SelectedDevice.FtpFiles_Temp.Clear()
        MyDevices.SelectedDevice.SetLastPassword(Username, Password)
        ActionCompleted("OK", Nothing)
    End Sub

    Public Function ChangeFolderPC(ByVal FolderTag As String) As String
        Dim LastFolder As String = FolderPC
        Select Case FolderTag
            Case "DefaultFolder"
                FolderPC = MyDevices.SelectedDevice.Path
                MyDevices.SelectedDevice.SelectedPath_Ftp = FolderPC
            Case "ChangeFolder"
                ' The dialog opens in the current folder if it exists, or else the device path, or
                ' else the data path.
                Dim PreferedPath As String = MyOptions.PathData
                If Directory.Exists(MyDevices.SelectedDevice.Path) Then PreferedPath = MyDevices.SelectedDevice.Path
                If Directory.Exists(FolderPC) Then PreferedPath = FolderPC
                Dim MyFolder As New FolderBrowserDialog
                MyFolder.SelectedPath = PreferedPath
                If MyFolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FolderPC = MyFolder.SelectedPath
                    MyDevices.SelectedDevice.SelectedPath_Ftp = FolderPC
                End If
        End Select
        ' File states are recomputed only when the folder actually changed. Filters that keep
        ' items out need a rebuild; with no file filter a redraw is enough.
        If LastFolder <> FolderPC Then
            MyDevices.SelectedDevice.UpdateFilesOnPC()
            If FilterFiles <> "AllFilesFtp" Then
                AddFilesFromCollection()
            Else
                FileList.Refresh()
            End If
        End If
        Return MyDevices.SelectedDevice(FolderPC)
    End Function

    Public Sub SelectFiles(ByVal SelectionTag As String)
        Dim IsChecked As Boolean = False
        ' Any tag other than "SelectAll" clears every check. Only listed items change, so files
        ' hidden by the filters keep their state.
        If SelectionTag = "SelectAll" Then IsChecked = True

        For Each MyItem As ListViewItem In FileList.Items
            MyItem.Checked = IsChecked
        Next
    End Sub

    Public Sub ChangeFilterFile(ByVal FilterTag As String)
        ' Filters act only as items are added, so a new value rebuilds the list; the same value
        ' skips the rebuild.
        If FilterFiles = FilterTag Then Exit Sub
        FilterFiles = FilterTag
        AddFilesFromCollection()
    End Sub

    Public Sub ChangeFilterGroup(ByVal FilterTag As String)
        ' Same as ChangeFilterFile: the rebuild is needed because the group filter also acts only
        ' as items are added.
        If FilterGroups = FilterTag Then Exit Sub
        FilterGroups = FilterTag
        AddFilesFromCollection()
    End Sub
End Class
