''' <summary>
''' Shows one folder at a time: subfolders first, then matching files sorted newest first, with the
''' watcher events patching the list in place.
''' </summary>
Public Class objFileExplorer
    'definitions
    Private Filter As String = "All"
    Private myFolder As String
    Private FolderLabel
    Private FormExplorer As Form
    Private FileList As ListView
    Private FileWatcher As IO.FileSystemWatcher
    'constructor
    '-----------
    Public Sub New(ByVal myFormExplorer As Form, _
                   ByVal myFileList As ListView, _
                   ByVal myFolderLabel As ToolStripStatusLabel, _
                   ByVal myFileWatcher As IO.FileSystemWatcher)
        'set variables and folder
        '------------------------
        FormExplorer = myFormExplorer
        FileList = myFileList
        FileWatcher = myFileWatcher
        FolderLabel = myFolderLabel
    End Sub
    ''' <summary>
    ''' The watcher is switched off first, so no events arrive while the list is rebuilt. It only
    ''' comes back on after a successful listing, pointed at the new folder.
    ''' </summary>
    Public Sub GetFiles()
        'to get files in selected folder
        '-------------------------------
        'turn off watcher
        FileWatcher.EnableRaisingEvents = False
        'clear the list
        FileList.Items.Clear()
        'return if no folder defined
        If myFolder = "" Then Exit Sub
        'return if folder does not exist anymore
        If Not IO.Directory.Exists(myFolder) Then Exit Sub
        'begin the listview update
        Try
            'set the cursor
            FormExplorer.Cursor = Cursors.AppStarting
            'begin
            FileList.BeginUpdate()
            'get directory info
            Dim MyDir As New IO.DirectoryInfo(myFolder)
            'get all subfolders and add them to the list
            Dim Dirs() = MyDir.GetDirectories
            For Each SubFolder In Dirs
                'one listviewitem for each subfolder
                Dim item As New ListViewItem(SubFolder.Name, "Folder")
                item.Tag = SubFolder.FullName
                item.Name = SubFolder.Name
                FileList.Items.Add(item)
            Next
            ' Create a list to sort the file objects.
            Dim Files As New List(Of IO.FileInfo)(MyDir.GetFiles)
            ' The sort must happen before items are added, because the list keeps insertion order.
            Files.Sort(New FileDateComparer)
            For Each File As IO.FileInfo In Files
                'create the item
                Dim ImageKey As String = ""
                ' FilterMatch may set ImageKey, and the icon is only assigned when it does.
                If FilterMatch(File.Extension.ToLower, ImageKey) Then
                    'setup item properties
                    Dim item As New ListViewItem(IO.Path.GetFileNameWithoutExtension(File.Name))
                    item.Tag = File.FullName
                    item.Name = File.Name
                    item.SubItems.Add(File.CreationTime)
                    If ImageKey <> "" Then
                        item.ImageKey = ImageKey
                    End If
                    FileList.Items.Add(item)
                End If
            Next
            ' The path is set only after the listing, so events always refer to the folder now
            ' shown.
            FileWatcher.Path = myFolder
            FileWatcher.EnableRaisingEvents = True
            FormExplorer.Cursor = Cursors.Default
        Catch ex As Exception
            FileWatcher.EnableRaisingEvents = False
            FormExplorer.Cursor = Cursors.Default
        End Try
        'end the listview update
        FileList.EndUpdate()
        ' This runs even when the listing failed inside the Try.
        xb_Deklaracije.MyDevices.SelectedDevice.SelectedPath_Files = myFolder
    End Sub
    Public Sub OpenFileDir(ByVal sender)
        Dim MyFile As String
        Dim MyExt As String
        'get selected file
        If sender.SelectedItems.Count = 0 Then Exit Sub
        MyFile = sender.SelectedItems(0).Tag
        MyExt = IO.Path.GetExtension(MyFile).ToLower
        'check if a folder was selected
        If sender.SelectedItems(0).ImageKey = "Folder" Then
            Folder = MyFile
            GetFiles()
        Else
            'open the file
            Select Case MyExt
                Case ".dd2", ".msf"
                    'start the planer
                    Datoteka.OpenMenu(MyFile)

                Case ".mmc"
                    'start the URH
                    Datoteka.OpenSD(MyFile)

                Case Else
                    'start with standard windows application
                    Try
                        OpenFile(MyFile)
                    Catch
                        MsgBox(xb_Deklaracije.ResLang.GetString("Res99_02_Err_File_02"), MsgBoxStyle.Information, xb_Deklaracije.MyApp.Name)
                    End Try

            End Select
        End If
    End Sub
    Public Sub LevelUp()
        'go up one level
        '---------------
        Try
            ' At a drive root GetParent returns Nothing, so the access throws, the folder stays
            ' unchanged and the list is reloaded.
            Folder = IO.Directory.GetParent(myFolder).FullName
        Catch ex As Exception
        End Try
        'get files
        GetFiles()
    End Sub
    Public Sub DefaultFolder()
        'go to default folder for selected device
        '----------------------------------------
        Try
            Folder = xb_Deklaracije.MyDevices.SelectedDevice.Path
        Catch ex As Exception
        End Try
        'get files
        GetFiles()
    End Sub
    Public Sub ChangeFilter(ByVal newFilter As String)
        'changes the filter and updates the displayed file list
        '------------------------------------------------------
        If Filter = newFilter Then Exit Sub
        Filter = newFilter
        GetFiles()
    End Sub
    Private Function FilterMatch(ByVal Extension As String, ByRef ImageKey As String) As Boolean
        'returns true if filter matches
        '-------------------------
        If Extension = ".xlsx" Then Extension = ".xls"
        If Extension = ".csv" Then Extension = ".xls"
        If Extension = ".cfg" Then Extension = ".dat"

        Select Case Filter.ToLower
            Case "all"
                If Extension = ".dd2" _
                    Or Extension = ".msf" _
                    Or Extension = ".mmc" _
                    Or Extension = ".xls" _
                    Or Extension = ".pdf" _
                    Or Extension = ".dat" _
                    Or Extension = ".pqd" Then
                    'set imagekey
                    '------------
                    ImageKey = Extension.Substring(1, Extension.Length - 1)
                    Return True
                End If

            Case Else
                If "." & Filter.ToLower = Extension Then
                    ' The filter text is used as given, so its case must match the image list
                    ' keys.
                    ImageKey = Filter
                    Return True
                End If

        End Select
        Return False
    End Function
    Public Property Folder() As String
        'current folder
        '--------------
        Get
            Return myFolder
        End Get
        Set(ByVal value As String)
            myFolder = value
            FolderLabel.Text = IO.Path.GetFileName(myFolder)
            ' For a drive root such as "C:\" GetFileName returns "", so the full path is shown
            ' instead.
            If FolderLabel.Text = "" Then
                FolderLabel.Text = myFolder
            End If
        End Set
    End Property
    Public Sub RestoreDefaultFolder()
        'restore default folder for the explorer
        '---------------------------------------
        Folder = xb_Deklaracije.MyDevices.SelectedDevice.Path
        GetFiles()
    End Sub
    Public Sub WatcherCreated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        'add item if new file gets created
        '---------------------------------
        Dim MyExt As String = IO.Path.GetExtension(e.Name).ToLower
        'check if directory
        If IO.Directory.Exists(e.FullPath) Then
            Dim item As New ListViewItem(e.Name, "Folder")
            item.Tag = e.FullPath
            item.Name = e.Name
            FileList.Items.Add(item)
        Else
            Dim ImageKey As String = ""
            If FilterMatch(MyExt, ImageKey) Then
                'get file info
                Dim MyDir As New IO.DirectoryInfo(IO.Path.GetDirectoryName(e.FullPath))
                ' The whole folder is re-read just to find the new file's creation time.
                ' GetFileDateTime returns "" if the file is not found.
                Dim Files As New List(Of IO.FileInfo)(MyDir.GetFiles)
                'setup item properties
                Dim item As New ListViewItem(IO.Path.GetFileNameWithoutExtension(e.Name))
                item.Tag = e.FullPath
                item.Name = e.Name
                item.SubItems.Add(GetFileDateTime(Files, e.FullPath))
                If ImageKey <> "" Then
                    item.ImageKey = ImageKey
                End If
                ' Placing the file after the last folder puts it at the top of the files, matching
                ' the newest-first order.
                FileList.Items.Insert(GetLastFolderIndex, item)

            End If
        End If
    End Sub
    Public Sub WatcherRenamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        'update name in listview
        '-----------------------
        If FileList.Items.ContainsKey(e.OldName) = False Then Exit Sub
        ' After the key changes, the item can only be found under its new name.
        FileList.Items(e.OldName).Name = e.Name
        FileList.Items(e.Name).Text = IO.Path.GetFileNameWithoutExtension(e.Name)
        FileList.Items(e.Name).Tag = e.FullPath
    End Sub
    Public Sub WatcherDeleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        'remove if file is deleted
        '-------------------------
        If FileList.Items.ContainsKey(e.Name.ToString) = False Then Exit Sub
        FileList.Items(e.Name.ToString).Remove()
    End Sub
    Private Function GetFileDateTime(ByVal MyFiles As List(Of IO.FileInfo), ByVal FullName As String) As String
        'returns the creationdatetime of a file
        '--------------------------------------
        For Each File In MyFiles
            If File.FullName = FullName Then
                GetFileDateTime = File.CreationTime
                Exit Function
            End If
        Next
        'nothing
        '-------
        Return ""
    End Function
    ''' <summary>
    ''' This returns the index of the first item whose tag has an extension. It relies on all
    ''' folders coming before the files.
    ''' </summary>
    Private Function GetLastFolderIndex() As Short
        'returns the index after the last folder
        '---------------------------------------
        For Each item In FileList.Items
            Dim MyExt As String = IO.Path.GetExtension(item.Tag)
            If MyExt <> "" Then
                Return item.Index
            End If
        Next
        'no files in the list, append at the end
        Return FileList.Items.Count
    End Function
End Class
'Comparer for file date sort
Public Class FileDateComparer
    Inherits Generic.Comparer(Of IO.FileInfo)

    ''' <summary>
    ''' The result is negated so later dates sort first. If x is newer, DateTime.Compare gives 1,
    ''' the result is -1, and x comes before y.
    ''' </summary>
    Public Overrides Function Compare(x As IO.FileInfo, y As IO.FileInfo) As Integer
        'Compare the dates.
        Compare = -1 * DateTime.Compare(x.CreationTime, y.CreationTime)
    End Function
End Class
