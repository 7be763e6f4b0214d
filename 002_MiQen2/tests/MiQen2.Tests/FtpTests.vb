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
    ''' <summary>
    ''' The GUID's "N" form gives 32 hex digits without dashes, so each fixture serves its own
    ''' folder; the start script receives it and Dispose deletes it.
    ''' </summary>
    Public ReadOnly ServedFolder As String = Path.Combine(Path.GetTempPath(), "miqen2-ftp-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        ' Port 0 lets the system pick a free loopback port; the listener is stopped so the server
        ' started below can bind the same number.
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Dim Dir As String = IO.Path.GetDirectoryName(GetType(TestSetup).Assembly.Location)
        ' Walks up from the test assembly's folder until one holds stubs/ftp; TrimEnd makes
        ' GetDirectoryName return the parent rather than the same folder.
        Do Until Directory.Exists(Path.Combine(Dir, "stubs", "ftp"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        RootFolder = Path.Combine(Dir, "stubs", "ftp", "root")
        ' The script path and served folder are quoted so paths with spaces stay single arguments;
        ' standard error is redirected and read asynchronously next so the pipe keeps draining.
        Server = Process.Start(New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}""", Path.Combine(Dir, "stubs", "ftp", "start.sh"), Port, ServedFolder)) With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        Host = "ftp://127.0.0.1:" & Port
        ' Up to 100 probes 100 ms apart, about ten seconds: the first accepted connection ends the
        ' constructor, and only if all of them fail does it throw.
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
        ' The server is killed only while still running and is waited for, so the served folder is
        ' deleted after the process has ended.
        If Not Server.HasExited Then
            Server.Kill()
            Server.WaitForExit()
        End If
        Directory.Delete(ServedFolder, True)
    End Sub
End Class

''' <summary>
''' As a class fixture, one FTP server serves every test here, while xUnit builds a new FtpTests for
''' each test, so each test gets its own Folder and shows the main form.
''' </summary>
Public Class FtpTests
    Implements IClassFixture(Of FtpServerFixture)

    Private ReadOnly Ftp As FtpServerFixture
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "miqen2-ftp-pc-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal Fixture As FtpServerFixture)
        Ftp = Fixture
        ShowMainForm()
    End Sub

    ''' <summary>
    ''' A button of the FTP tab of My devices (FtpScanDevice, FtpDownloadFiles, FtpDeleteFiles), for
    ''' a device of the shipped type at the stand-in's host, while a timer answers the next message
    ''' box with Answer. Hands back the box's text.
    ''' </summary>
    Private Function FtpTab(ByVal Button As String, ByVal Password As String, Optional ByVal Answer As DialogResult = DialogResult.Cancel) As String
        Dim Window = Global.MiQen2.My.MyProject.Forms.frmMojeNaprave
        ' A device already aimed at this host is kept, so Password counts only when the device is
        ' made; the tests reset SelectedDevice in Finally so each one starts with its own device.
        If MyDevices.SelectedDevice Is Nothing OrElse MyDevices.SelectedDevice.Host <> Ftp.Host Then
            MyDevices.SelectedDevice = New objMyDevice("MX350", "", "FTP", "", Nothing, Folder, True, Ftp.Host, "admin", Password)
        End If
        Dim Shown As String = Nothing
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while the invoked
        ' button waits in a modal box; it stops at the first box, so one call answers one box, and
        ' Shown stays Nothing if none appears.
        Dim Answerer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Answerer.Tick, Sub()
                                      For Each Box As Form In Application.OpenForms
                                          If Box.GetType().Name = "MessageBoxForm" Then
                                              Answerer.Stop()
                                              Shown = CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                                              ' Setting DialogResult closes the modal box and
                                              ' returns Answer to the code that showed it.
                                              Box.DialogResult = Answer
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        Answerer.Start()
        ' Reflection reaches the private button handler by name; an exception inside it arrives
        ' wrapped in a TargetInvocationException.
        GetType(frmMojeNaprave).GetMethod(Button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window, Nothing)
        Answerer.Stop()
        Return Shown
    End Function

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
        ' Ahead.Year - 1 holds in both cases: on 15 November 2025 the listing reads Jan 15, which
        ' is taken as 2025 and is not ahead; on 15 March 2025 it reads May 15, which in 2025 lies
        ' ahead, so 2024 is used.
        Dim Ahead As DateTime = Now.AddMonths(2)
        Entry = New objFtpFileInfo("-rw-r--r-- 1 root root 68 " & Ahead.ToString("MMM d H:mm", CultureInfo.InvariantCulture) & " 20261210_081505.cfg", "/Records/01")
        Assert.Equal(New DateTime(Ahead.Year - 1, Ahead.Month, Ahead.Day, Ahead.Hour, Ahead.Minute, 0), Entry.FileDateTime)
        ' The trigger comes from the name's yyyyMMdd_HHmmss stamp: 20261210_081505 is 10 December
        ' 2026, 08:15:05.
        Assert.Equal(New DateTime(2026, 12, 10, 8, 15, 5), Entry.TriggerDateTime)
    End Sub

    <Fact>
    Public Sub ScanDownloadAndDelete_ThroughTheFtpTabOfMyDevices()
        Dim Files As ListView = Global.MiQen2.My.MyProject.Forms.frmMojeNaprave.lstFilesFtp
        Try
            FtpTab("FtpScanDevice", "ftp350")
            ' Each .cfg and .dat pair shares a stem, which is why two names appear twice among the
            ' seven.
            Assert.Equal({"20251229_000000", "20261130_000000", "20261203_142233", "20261203_142233", "20261207_000000", "20261210_081505", "20261210_081505"},
                         Files.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(n) n).ToArray())

            For Each Item As ListViewItem In Files.Items
                Item.Checked = Item.Text = "20261203_142233"
            Next
            ' A longer file from an earlier download is overwritten whole.
            Dim Earlier As String = MyDevices.SelectedDevice.FileDownloadFullName(MyDevices.SelectedDevice.FtpFiles.Values.Single(Function(f) f.Name = "20261203_142233.cfg").FullNamePC, 2026)
            Directory.CreateDirectory(Path.GetDirectoryName(Earlier))
            File.WriteAllBytes(Earlier, New Byte(99999) {})
            FtpTab("FtpDownloadFiles", "ftp350", DialogResult.Yes)
            For Each Name In {"20261203_142233.cfg", "20261203_142233.dat"}
                Dim Downloaded = MyDevices.SelectedDevice.FtpFiles.Values.Single(Function(f) f.Name = Name)
                Assert.Equal(File.ReadAllBytes(Path.Combine(Ftp.RootFolder, "Records", "01", Name)), File.ReadAllBytes(MyDevices.SelectedDevice.FileDownloadFullName(Downloaded.FullNamePC, 2026)))
            Next

            For Each Item As ListViewItem In Files.Items
                Item.Checked = Item.Text = "20261130_000000"
            Next
            ' Only the checked file leaves the served folder, its neighbour stays, and the list
            ' drops from seven items to six.
            Assert.Equal(ResLang.GetString("Res99_03_Err_Ftp_Delete"), FtpTab("FtpDeleteFiles", "ftp350", DialogResult.Yes))
            Assert.False(File.Exists(Path.Combine(Ftp.ServedFolder, "PQDIF", "20261130_000000.pqd")))
            Assert.True(File.Exists(Path.Combine(Ftp.ServedFolder, "PQDIF", "20261207_000000.pqd")))
            Assert.Equal(6, Files.Items.Count)

            ' More files than a byte counts are deleted as well.
            For n As Integer = 1 To 300
                ' Minutes 1 to 300 after midnight run to 05:00 on 1 January 2025, so every name
                ' starts with 20250101.
                File.WriteAllText(Path.Combine(Ftp.ServedFolder, "PQDIF", New DateTime(2025, 1, 1).AddMinutes(n).ToString("yyyyMMdd_HHmmss") & ".pqd"), "")
            Next
            FtpTab("FtpScanDevice", "ftp350")
            For Each Item As ListViewItem In Files.Items
                Item.Checked = Item.Text.StartsWith("20250101")
            Next
            FtpTab("FtpDeleteFiles", "ftp350", DialogResult.Yes)
            Assert.Empty(Directory.GetFiles(Path.Combine(Ftp.ServedFolder, "PQDIF"), "20250101*"))
            Assert.Equal(6, Files.Items.Count)
        Finally
            ' Clearing the device makes the next FtpTab call build a new one with its own
            ' password.
            MyDevices.SelectedDevice = Nothing
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub WrongPassword_EndsTheScanWithTheLoginMessage()
        Try
            Dim Shown As String = FtpTab("FtpScanDevice", "wrong")
            Assert.Equal(0, Global.MiQen2.My.MyProject.Forms.frmMojeNaprave.lstFilesFtp.Items.Count)
            Assert.StartsWith(ResLang.GetString("Res99_03_Err_Ftp_InvalidUserNameOrPwd"), Shown)
        Finally
            MyDevices.SelectedDevice = Nothing
        End Try
    End Sub
    <Fact>
    Public Sub DownloadWindow_OverTheMainWindowIsMadeOnce()
        ' As objFtpExplorer.DownloadFiles shows it. A window made again in Load stays behind under Mono
        ' after Dispose, and the next mouse move over it ends the program.
        ShowMainForm()
        Dim Made As Integer = 0
        Using Status As New frmStatusDownloadWeb(1, "Download", New objFtpClient(Ftp.Host, "admin", "ftp350"))
            ' HandleCreated counts the native windows made for the form; the test expects exactly
            ' one across Show, the pending messages and Close.
            AddHandler Status.HandleCreated, Sub() Made += 1
            Status.Owner = MiQen2.My.MyProject.Forms.MDIForm1
            Status.Show()
            Application.DoEvents()
            Status.Close()
        End Using
        Assert.Equal(1, Made)
    End Sub
End Class
