' Holds one configured device: its type, group, texts, comm port, local download path with an
' optional per-year subfolder, and FTP host credentials. It also keeps the FTP file list and
' folder system. LoginRequired chooses credentials in a fixed order of preference. The path
' properties build folder and file names that UpdateFilesOnPC uses to mark which listed files
' already exist locally.
Imports System.IO
Public Class objMyDevice

    Public FtpFiles As Dictionary(Of String, objFtpFile)
    Public FtpFiles_Temp As List(Of objFtpFile)
    Public Type As String
    Public GroupKey, Description, Location, Path, Host, Username, Password As String
    Public SelectedTab As String
    Public SelectedPath_Files As String
    Public SelectedPath_Ftp As String
    Public YearSubFolders As Boolean
    Public LastUsername As String
    Public LastPassword As String
    Public LastDownloadTime As Date
    Public CommPort As CommPortObj
    Public FtpFileSystem As objFtpFileSystem

    Public Sub New(ByVal myType As String, ByVal myGroupKey As String, ByVal myDescription As String, ByVal myLocation As String, ByVal myCommPort As CommPortObj, _
                   ByVal myPath As String, ByVal myYearSubFolders As Boolean, ByVal myHost As String, ByVal myUsername As String, ByVal myPassword As String)
        Type = myType
        GroupKey = myGroupKey
        Description = myDescription
        Location = myLocation
        CommPort = myCommPort
        Path = myPath
        ' The Files and FTP tabs start in the device's folder.
        SelectedPath_Files = myPath
        SelectedPath_Ftp = myPath
        YearSubFolders = myYearSubFolders
        Host = myHost
        Username = myUsername
        Password = myPassword
        FtpFiles = New Dictionary(Of String, objFtpFile)
        FtpFiles_Temp = New List(Of objFtpFile)
        FtpFileSystem = New objFtpFileSystem
    End Sub
    Public Sub SetLastPassword(ByVal myUsername As String, ByVal myPassword As String)
        LastUsername = myUsername
        LastPassword = myPassword
    End Sub
    ''' <summary>
    ''' Credentials used last win over stored ones, and each pair counts only when both the name and
    ''' the password are non-empty. When neither pair is complete, both outputs are cleared and True
    ''' tells the caller to ask for a login.
    ''' </summary>
    Public Function LoginRequired(ByRef MyUsername As String, ByRef myPassword As String) As Boolean
        If LastUsername <> "" And LastPassword <> "" Then
            MyUsername = LastUsername
            myPassword = LastPassword
            Return False
        ElseIf Username <> "" And Password <> "" Then
            MyUsername = Username
            myPassword = Password
            Return False
        Else
            MyUsername = ""
            myPassword = ""
            Return True
        End If
    End Function
    Public Sub UpdateFilesOnPC()
        For Each kvp As KeyValuePair(Of String, objFtpFile) In FtpFiles
            ' The local name is built by the currently selected device's FileDownloadFullName,
            ' using the year of the file's trigger time.
            kvp.Value.IsFileOnPC = File.Exists(xb_Deklaracije.MyDevices.SelectedDevice.FileDownloadFullName(kvp.Value.FullNamePC, kvp.Value.TriggerDateTime.Year))
        Next
    End Sub
    Public ReadOnly Property FtpDownload As Boolean
        Get
            Return xb_Deklaracije.MySMA.Devices(Type).FTP_Download
        End Get
    End Property


    Public ReadOnly Property PathDefaultFolder As String
        Get
            ' With year subfolders, a Path of C:\Data becomes C:\Data\ followed by the current
            ' year.
            If YearSubFolders Then
                Return Path & "\" & Year(Now)
            Else
                Return Path
            End If

        End Get
    End Property

    Default Public ReadOnly Property FtpFolderText(ByVal myPath As String) As String
        Get
            ' Only the last segment of myPath is shown. With year subfolders, a bracketed
            ' localized placeholder is added for the year folder.
            Return If(YearSubFolders, IO.Path.GetFileName(myPath) & "\[" & ResLang.GetString("Res12_Time_24") & "]", IO.Path.GetFileName(myPath))
        End Get
    End Property

    Public ReadOnly Property FileDownloadFullName(ByVal myFileName As String, ByVal myYear As Short) As String
        Get
            ' No separator goes before myFileName, so it must start with a backslash. With
            ' SelectedPath_Ftp C:\Dl, \a\b.txt gives C:\Dl\a\b.txt, or C:\Dl\ plus the year plus
            ' \a\b.txt when year subfolders are on.
            Return If(YearSubFolders, SelectedPath_Ftp & "\" & myYear & myFileName, SelectedPath_Ftp & myFileName)
        End Get
    End Property
End Class
