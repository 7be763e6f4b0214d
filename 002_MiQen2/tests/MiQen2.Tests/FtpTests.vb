Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The instrument's FTP stand-in (stubs/ftp/start.sh, Debian's pyftpdlib) on a free loopback port,
''' serving a fresh copy of stubs/ftp/root; stopped after the tests.
''' </summary>
Public Class FtpServerFixture
    Implements IDisposable

    Public ReadOnly Host As String
    Public ReadOnly RootFolder As String
    Public ReadOnly ServedFolder As String = Path.Combine(Path.GetTempPath(), "miqen2-ftp-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Dim Dir As String = IO.Path.GetDirectoryName(GetType(TestSetup).Assembly.Location)
        Do Until Directory.Exists(Path.Combine(Dir, "stubs", "ftp"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        RootFolder = Path.Combine(Dir, "stubs", "ftp", "root")
        Server = Process.Start(New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}""", Path.Combine(Dir, "stubs", "ftp", "start.sh"), Port, ServedFolder)) With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        Host = "ftp://127.0.0.1:" & Port
        For i As Integer = 1 To 100
            Try
                Using Probe As New TcpClient()
                    Probe.Connect(IPAddress.Loopback, Port)
                    Exit Sub
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("FTP stand-in did not start.")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then
            Server.Kill()
            Server.WaitForExit()
        End If
        Directory.Delete(ServedFolder, True)
    End Sub
End Class

Public Class FtpTests
    Implements IClassFixture(Of FtpServerFixture)

    Private ReadOnly Ftp As FtpServerFixture
    Private WithEvents Client As objFtpClient
    Private ReadOnly Found As New List(Of objFtpFileInfo)
    Private Status As String
    Private Failure As Exception

    Public Sub New(ByVal Fixture As FtpServerFixture)
        Ftp = Fixture
    End Sub

    Private Sub Client_NewFileFound(ByVal FileInfo As objFtpFileInfo, ByVal FolderKey As String) Handles Client.NewFileFound
        Found.Add(FileInfo)
    End Sub

    Private Sub Client_ActionCompleted(ByVal myStatus As String, ByVal ex As Exception) Handles Client.ActionCompleted
        Status = myStatus
        Failure = ex
    End Sub

    <Fact>
    Public Sub ListLines_GiveFilesDirectoriesAndLinks()
        Dim Entry As New objFtpFileInfo("-rw-r--r--   1 root     root         4552 Mar 04  2025 20261203_142233.DAT", "/Records/01")
        Assert.Equal(objFtpFileInfo.DirectoryEntryTypes.File, Entry.FileType)
        Assert.Equal("20261203_142233.DAT", Entry.FileName)
        Assert.Equal("/Records/01/20261203_142233.DAT", Entry.FullName)
        Assert.Equal("dat", Entry.Extension)
        Assert.Equal(4552L, Entry.Size)

        ' A permission field with an ACL mark and a name with spaces.
        Entry = New objFtpFileInfo("drwxr-xr-x+  3 ftp ftp 4096 Dec 15 02:13 Records old", "/")
        Assert.Equal(objFtpFileInfo.DirectoryEntryTypes.Directory, Entry.FileType)
        Assert.Equal("/Records old", Entry.FullName)

        Entry = New objFtpFileInfo("lrwxrwxrwx   1 root     root           25 Dec 15 02:13 latest.pqd -> PQDIF/20261130_000000.pqd", "/PQDIF")
        Assert.Equal(objFtpFileInfo.DirectoryEntryTypes.Link, Entry.FileType)
        Assert.Equal("latest.pqd", Entry.FileName)
    End Sub

    <Fact>
    Public Sub ListDates_WithYearOrTime_AndTriggerTimeFromTheName()
        ' With a year: that day at midnight; no stamp in the name, so the trigger is the file's date.
        Dim Entry As New objFtpFileInfo("-rw-r--r-- 1 root root 68 Mar  4  2025 daily.pqd", "/PQDIF")
        Assert.Equal(New DateTime(2025, 3, 4), Entry.FileDateTime)
        Assert.Equal(Entry.FileDateTime, Entry.TriggerDateTime)

        ' With a time: this year, unless that lies ahead, then the year before.
        Dim Past As DateTime = Now.AddDays(-10)
        Entry = New objFtpFileInfo("-rw-r--r-- 1 root root 68 " & Past.ToString("MMM dd HH:mm", CultureInfo.InvariantCulture) & " 20251229_000000.pqd", "/PQDIF")
        Assert.Equal(New DateTime(Past.Year, Past.Month, Past.Day, Past.Hour, Past.Minute, 0), Entry.FileDateTime)
        Assert.Equal(New DateTime(2025, 12, 29), Entry.TriggerDateTime)
        Dim Ahead As DateTime = Now.AddMonths(2)
        Entry = New objFtpFileInfo("-rw-r--r-- 1 root root 68 " & Ahead.ToString("MMM d H:mm", CultureInfo.InvariantCulture) & " 20261210_081505.cfg", "/Records/01")
        Assert.Equal(New DateTime(Ahead.Year - 1, Ahead.Month, Ahead.Day, Ahead.Hour, Ahead.Minute, 0), Entry.FileDateTime)
        Assert.Equal(New DateTime(2026, 12, 10, 8, 15, 5), Entry.TriggerDateTime)
    End Sub

    <Fact>
    Public Sub ScanAndDownload_FromTheInstrumentsFtpServer()
        Client = New objFtpClient(Ftp.Host, "admin", "ftp350")
        Assert.True(Client.ScanDirectory("/Records/01", "Records_01", True))
        Assert.Equal({"20261203_142233.cfg", "20261203_142233.dat", "20261210_081505.cfg", "20261210_081505.dat"}, Found.Select(Function(f) f.FileName).OrderBy(Function(n) n).ToArray())
        Dim Dat As objFtpFileInfo = Found.First(Function(f) f.FileName = "20261203_142233.dat")
        Dim Expected As Byte() = File.ReadAllBytes(Path.Combine(Ftp.RootFolder, "Records", "01", "20261203_142233.dat"))
        Assert.Equal(CLng(Expected.Length), Dat.Size)

        Dim Local As String = Path.Combine(Ftp.ServedFolder & "-pc", "2026", "20261203_142233.dat")
        Try
            Assert.True(Client.DownloadFile(Dat.FullName, Local, False))
            Assert.Equal(Expected, File.ReadAllBytes(Local))
        Finally
            If Directory.Exists(Ftp.ServedFolder & "-pc") Then Directory.Delete(Ftp.ServedFolder & "-pc", True)
        End Try
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheFileFromTheServer()
        Client = New objFtpClient(Ftp.Host, "admin", "ftp350")
        Assert.True(Client.DeleteFile("/PQDIF/20261130_000000.pqd", False))
        Assert.False(File.Exists(Path.Combine(Ftp.ServedFolder, "PQDIF", "20261130_000000.pqd")))
        Assert.True(File.Exists(Path.Combine(Ftp.ServedFolder, "PQDIF", "20261207_000000.pqd")))
    End Sub

    <Fact>
    Public Sub WrongPassword_EndsTheScanWithReply530()
        Client = New objFtpClient(Ftp.Host, "admin", "wrong")
        Assert.False(Client.ScanDirectory("/PQDIF", "PQDIF", False))
        Assert.Equal("ErrorScan", Status)
        ' objFtpExplorer.ActionCompleted tells a login failure by this text.
        Assert.Contains("(530)", Failure.Message)
        Assert.Empty(Found)
    End Sub

    <Fact>
    Public Sub DownloadWindow_OverTheMainWindowIsMadeOnce()
        ' As objFtpExplorer.DownloadFiles shows it. A window made again in Load stays behind under Mono
        ' after Dispose, and the next mouse move over it ends the program.
        ShowMainForm()
        Dim Made As Integer = 0
        Using Status As New frmStatusDownloadWeb(1, "Download", New objFtpClient(Ftp.Host, "admin", "ftp350"))
            AddHandler Status.HandleCreated, Sub() Made += 1
            Status.Owner = MiQen2.My.MyProject.Forms.MDIForm1
            Status.Show()
            Application.DoEvents()
            Status.Close()
        End Using
        Assert.Equal(1, Made)
    End Sub
End Class
