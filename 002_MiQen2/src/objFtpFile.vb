''' <summary>
''' Holds the FTP folders that a device type exposes and the files listed in them. LoadFoldersSMA
''' fills Folders and FolderGroups from the Ftp_Folders table of the SMA database and builds one
''' objFtpFolder per row. Each folder keeps a local backslash path, an FTP slash path and a
''' localized subgroup label. objFtpFile copies one listed file's details and adds the folder key
''' and group texts of the folder it came from.
''' </summary>
Public Class objFtpFileSystem
    Public Folders As New Dictionary(Of String, objFtpFolder)
    Public FolderGroups As New Dictionary(Of String, String)
    Public Sub LoadFoldersSMA(ByVal DeviceType As String)
        ' Loads only once per object: once any folder is present, later calls change nothing, even
        ' for another DeviceType.
        If Folders.Count > 0 Then Exit Sub
        Dim MyDBconn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        MyDBconn.Open()
        ' The device type is used as a column name, so only rows whose column for that type is set
        ' are returned, in Index order.
        Dim MyDbCommand As New OleDb.OleDbCommand("SELECT * FROM Ftp_Folders WHERE [" & DeviceType.Replace("]", "") & "] ORDER BY Index", MyDBconn)
        Dim MyDBreader As OleDb.OleDbDataReader = MyDbCommand.ExecuteReader()
        While MyDBreader.Read()
            Dim MyGroupKey As String = MyDBreader("Group")
            ' Appending "" turns a null SubGroup into an empty string. A repeated Key in the table
            ' makes Add throw and stops the load.
            Folders.Add(MyDBreader("Key"), New objFtpFolder(MyDBreader("Folder"), MyGroupKey, MyDBreader("SubGroup") & ""))
            ' Each group key gets its display text from resources only the first time it appears.
            If FolderGroups.ContainsKey(MyGroupKey) = False Then FolderGroups.Add(MyGroupKey, ResLang.GetString("Res16_MyDev_ExtFtp_" & MyGroupKey))
        End While
        MyDBreader.Close()
        MyDBconn.Close()
    End Sub
End Class

Public Class objFtpFolder
    Public PathFtp As String
    Public PathPC As String
    Public GroupKey As String
    Public SubGroupText As String
    Public Sub New(ByVal PathPC As String, ByVal myGroupKey As String, ByVal mySubGroupKey As String)
        Me.PathPC = PathPC
        Me.GroupKey = myGroupKey
        Me.PathFtp = PathPC.Replace("\", "/")
        ' A key such as "Rec_07" gives a position of 4, a group of "Rec" and a number from the
        ' last two characters of 7, so the label is the Rec resource text followed by " 7". The
        ' leading zero is dropped, and the last two characters must convert to a Byte.
        Dim ptPz As Byte = InStr(mySubGroupKey, "_")
        If ptPz > 0 Then
            Dim MyGroup As String = Left(mySubGroupKey, ptPz - 1)
            Dim MySubGroup As Byte = Right(mySubGroupKey, 2)
            Me.SubGroupText = ResLang.GetString("Res16_MyDev_ExtSub_" & MyGroup) & " " & MySubGroup
        Else
            Me.SubGroupText = ResLang.GetString("Res16_MyDev_ExtSub_" & mySubGroupKey)
        End If

    End Sub
End Class

Public Class objFtpFile
    Public Name As String
    Public FullNameFtp As String
    Public FullNamePC As String
    Public Extension As String
    Public FolderKey As String
    Public GroupKey As String
    Public SubGroupText As String
    Public Size As Long
    Public [DateTime] As DateTime
    Public TriggerDateTime As DateTime
    Public Checked As Boolean = False
    Public IsFileOnPC As Boolean
    Public DownloadMe As Boolean

    Public Sub New(ByVal FileInfo As objFtpFileInfo, ByVal FolderKey As String, ByVal myGroupKey As String, ByVal mySubGroupText As String)
        Me.Name = FileInfo.FileName

        Me.FullNameFtp = FileInfo.FullName
        ' The local relative path is the FTP path with slashes turned into backslashes.
        ' UpdateFilesOnPC uses it to look for the downloaded copy.
        Me.FullNamePC = FullNameFtp.Replace("/", "\")

        Me.Extension = FileInfo.Extension
        Me.Size = FileInfo.Size
        Me.DateTime = FileInfo.FileDateTime
        Me.TriggerDateTime = FileInfo.TriggerDateTime
        Me.FolderKey = FolderKey
        Me.GroupKey = myGroupKey
        Me.SubGroupText = mySubGroupText

    End Sub
End Class
