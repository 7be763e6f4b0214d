''' <summary>
''' Checks a web server for newer releases and downloads release notes or upgrade packages.
''' CheckDeviceUpgrades fetches the upgrade info file through objWebDownload. It then hands each
''' list entry's line to an objDeviceUpgradeInfo, which parses the line and fills the list's
''' columns; objSoftwareVersion makes version text comparable as a number. objWebDownload uses
''' MyWebClient for blocking downloads with a timeout and its own WebClient for the asynchronous
''' upgrade download, whose events drive a status window.
''' </summary>
Public Class objUpgrades

    Public Sub CheckDeviceUpgrades(ByVal StartUp As Boolean)
        ' Manual checks allow 5000 ms for the info file; startup lowers this to 2500 ms.
        Dim MyTimeout As Short = 5000
        Dim objUpg As objDeviceUpgradeInfo
        Dim objWeb As objWebDownload
        Dim LastCheckDate As Date

        If StartUp = True Then
            If MyOptions.UpgradeOption = UpgradeCode.None Then Exit Sub
            LastCheckDate = CDate(My.Computer.Registry.GetValue(MyApp.RegKey & "\Upgrades", "LastCheckingDate", DateSerial(2000, 1, 1)))
            ' Values below 255 are a check interval in weeks. With 2, a startup check is skipped
            ' until 14 days have passed since the last one, and 255 checks at every startup.
            If MyOptions.UpgradeOption < 255 Then
                If DateDiff("d", LastCheckDate, Now) < (MyOptions.UpgradeOption * 7) Then Exit Sub
            End If
            MyTimeout = 2500
        End If
        'download Upgrade info UGI file
        objWeb = New objWebDownload
        objWeb.DownloadUgiFile(MyTimeout)
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Upgrades", "LastCheckingDate", Now)

        Dim ItemText As Object
        Dim UgiLine As String

        frmPosodobitve.lstTypes.BeginUpdate()
        objUpg = New objDeviceUpgradeInfo
        For Each ItemText In frmPosodobitve.lstTypes.Items
            ' Each entry's text is the key looked up in the Upgrades section of the downloaded
            ' file. The line is also cached in the registry under that name.
            UgiLine = ReadIniFile(Application.StartupPath & "\" & MyApp.UgiFileName, "Upgrades", ItemText.Text)
            My.Computer.Registry.SetValue(MyApp.RegKey & "\Upgrades\Ugi\", ItemText.Text, UgiLine)
            If MySMA.Devices.ContainsKey(ItemText.Text) Then
                ' Known device types get their own upgrade info. The entry named after the
                ' application fills objUpg, which is compared with the installed version below.
                MySMA.Devices(ItemText.Text).UpgradeInfo.UpgradeFileLine(ItemText.Text, UgiLine, ItemText)
            End If
            If ItemText.text = MyApp.Name Then objUpg.UpgradeFileLine(ItemText.Text, UgiLine, ItemText)
        Next
        If StartUp = True Then
            Dim objSoftVer As New objSoftwareVersion
            objSoftVer.VerText = Application.ProductVersion
            ' The list is shown with a tooltip by its first entry only at startup, and only when
            ' the available version's number exceeds the installed one.
            If (objSoftVer.ToNumber < objUpg.VersionAvailable.ToNumber) Then
                frmPosodobitve.lstTypes.Visible = True
                frmPosodobitve.Activate()
                Dim litem As ListViewItem = frmPosodobitve.lstTypes.Items(0)
                Dim tipx As Integer = MDIForm1.ToolGeneral.Width + frmPosodobitve.lstTypes.Left + frmPosodobitve.lstTypes.Columns(0).Width + 50
                Dim tipy As Integer = litem.Bounds.Top + (MDIForm1.ToolCommands.Height * 4) + frmPosodobitve.lstTypes.Top + 25
                MDIForm1.ShowToolTip(ResLang.GetString("Res99_06_Msg_AppUpgradeAvailable"), MyApp.Name, tipx, tipy, 5000, False)
            End If
        End If
        frmPosodobitve.lstTypes.EndUpdate()
    End Sub

End Class

''' <summary>
''' Parsed upgrade record for one list entry, kept on a device type or, for the application itself,
''' in objUpg.
''' </summary>
Public Class objDeviceUpgradeInfo
    Public UpgradeDate As Date
    Public FileName As String
    Public History As String
    Public Notified As Boolean
    Public VersionAvailable As objSoftwareVersion = New objSoftwareVersion

    Public Sub UpgradeFileLine(ByVal TypeOM As String, ByVal UgiLine As String, ByVal Litem As ListViewItem)
        If UgiLine <> "" Then
            ' Fields are read with repeated IzlusciNiz calls in the order version, date, file
            ' name. The date is split on dots as day, month and year for DateSerial, and UgiLine
            ' is then stored as History.
            VersionAvailable.VerText = IzlusciNiz(";", UgiLine, 1)
            Dim Datum As String = IzlusciNiz(";", UgiLine, 1)
            Dim Datum_Dan As String = IzlusciNiz(".", Datum, 1)
            Dim Datum_Mesec As String = IzlusciNiz(".", Datum, 1)
            Dim Datum_Leto As String = Datum
            UpgradeDate = DateSerial(Datum_Leto, Datum_Mesec, Datum_Dan)
            FileName = IzlusciNiz(";", UgiLine, 1)
            History = UgiLine
        Else
            VersionAvailable.VerText = ""
            UpgradeDate = Nothing
            FileName = ""
            History = ""
        End If

        'Update items
        If VersionAvailable.VerText <> "" Then
            ' Columns 1 to 3 show the version with its date, the file name and the history text.
            Litem.SubItems(1).Text = VersionAvailable.VerText & " (" & CStr(UpgradeDate) & ")"
        Else
            Litem.SubItems(1).Text = ""
        End If
        Litem.SubItems(2).Text = FileName
        Litem.SubItems(3).Text = History
    End Sub
End Class

Public Class objSoftwareVersion
    Public VerText As String

    Public ReadOnly Property ToNumber As Int64
        Get
            Dim strNumber2 As String
            Dim strText As String
            Dim strSubText As String
            'Zapis verzije v obliki števila. npr 20090923 = verzija 20090923

            'Get text
            strText = VerText
            strNumber2 = ""
            strSubText = ""
            ' Each dot-separated part must be numeric, otherwise the whole version counts as 0.
            Do While InStr(".", strText) <= 0
                strSubText = IzlusciNiz(".", strText, 1)
                If IsNumeric(strSubText) = False Then Return 0
                ' Format "00" pads each part to at least two digits, so a part "2" contributes
                ' "02".
                strNumber2 = strNumber2 & Format(CLng(strSubText), "00")
            Loop
            If strNumber2 = "" Then strNumber2 = CStr(0)
            Return CLng(strNumber2)
        End Get
    End Property
End Class

Public Class objWebDownload
    Private Client As New System.Net.WebClient
    Private SpeedTimer As New Stopwatch
    Private objStatus As frmStatusDownloadWeb
    Private strFileName As String
    Private strFolder As String

    Public Sub DownloadUgiFile(ByVal MyLinkTimeout As Short)
        ' The info file is fetched as a blocking download with the given timeout and no status
        ' window.
        DownloadFile(MyOptions.UpgradeURL & MyApp.UgiFileName, Application.StartupPath & "\" & MyApp.UgiFileName, False, False, MyLinkTimeout)
    End Sub

    Public Sub DownloadHistoryFile(ByVal FileName As String)
        ' Release notes go to a Temp subfolder, created if missing, and open in Notepad once the
        ' blocking download returns.
        If Dir(Application.StartupPath & "\Upgrades\Temp") = "" Then CreateDirectory(Application.StartupPath & "\Upgrades\Temp")
        DownloadFile(MyOptions.UpgradeURL & FileName, Application.StartupPath & "\Upgrades\Temp\" & FileName, False, False, 5000)
        Process.Start("notepad.exe", """" & Application.StartupPath & "\Upgrades\Temp\" & FileName & """")
    End Sub

    Public Sub DownloadUpgrade(ByVal FileName As String)
        'shranim ime datoteke in pot do datoteke, ker jih kasneje potrebujem
        strFileName = FileName
        strFolder = Application.StartupPath & "\Upgrades\"
        If Dir(Application.StartupPath & "\Upgrades") = "" Then CreateDirectory(Application.StartupPath & "\Upgrades")
        SpeedTimer.Start()
        DownloadFile(MyOptions.UpgradeURL & FileName, Application.StartupPath & "\Upgrades\" & FileName, True, True, 0)
    End Sub

    Private Sub DownloadFile(ByVal SourceFileName As String, ByVal DestFileName As String, ByVal ShowStatus As Boolean, ByVal Async As Boolean, ByVal MyLinkTimeout As Short)
        If Async = False Then
            ' Blocking downloads get a fresh MyWebClient with the timeout. Asynchronous ones reuse
            ' the existing client, and a timeout of 0 keeps the request default.
            Client = New MyWebClient(MyLinkTimeout)
        End If
        If ShowStatus = True Then
            objStatus = New frmStatusDownloadWeb(AppType.Posodobitve, strFileName, Me)
            objStatus.Show()
        Else
            objStatus = Nothing
        End If
        AddHandler Client.DownloadProgressChanged, AddressOf ProgressChanged
        AddHandler Client.DownloadFileCompleted, AddressOf DownloadCompleted
        DeleteFile(DestFileName)
        If Async = True Then
            Client.DownloadFileAsync(New Uri(SourceFileName), DestFileName)
        Else
            Client.DownloadFile(New Uri(SourceFileName), DestFileName)
        End If
        Client.InitializeLifetimeService()
    End Sub

    Public Sub CancelDownload()
        ' CancelAsync ends the asynchronous download and raises DownloadFileCompleted with
        ' Cancelled set, which deletes the partial file.
        Client.CancelAsync()
    End Sub

    Private Sub ProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        If IsNothing(objStatus) Then Exit Sub
        Dim bytesIn As Double = Double.Parse(e.BytesReceived.ToString())
        Dim totalBytes As Double = Double.Parse(e.TotalBytesToReceive.ToString())
        ' A total size the server does not report comes as -1, which gives 0 percent instead of a
        ' negative value.
        Dim percentage As Double = If(totalBytes > 0, bytesIn / totalBytes * 100, 0)
        objStatus.Text = strFileName & " (" & Integer.Parse(Math.Truncate(percentage).ToString()) & "%)"
        objStatus.Bar1.Value = Integer.Parse(Math.Truncate(percentage).ToString())
        objStatus.lblStatus1.Text = ResLang.GetString("Res10_MDI_5_FileSize") & " " & AutoPredponaByte(totalBytes)

        ' Static keeps the count across events, and from the tenth event on the remaining time is
        ' shown. For example, 4000 ms elapsed with a quarter received gives 4000 × 4 − 4000 =
        ' 12000 ms, so 12 + 1 = 13 seconds.
        Static ProgressCount As Short
        ProgressCount = ProgressCount + 1
        If ProgressCount >= 10 Then
            Dim RemainSeconds As Integer = CInt(((SpeedTimer.ElapsedMilliseconds * totalBytes / bytesIn - SpeedTimer.ElapsedMilliseconds) / 1000) + 1)
            objStatus.lblTimeLeft.Text = ResLang.GetString("Res10_MDI_5_TimeLeft") & " " & FormatTimeStatus(RemainSeconds)
        End If
        Application.DoEvents()
    End Sub

    Private Sub DownloadCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        objStatus.Close()
        objStatus.Dispose()
        SpeedTimer.Stop()
        ' A cancelled or failed download leaves no partial file. On success, the upgrade folder
        ' opens in Explorer without its trailing backslash.
        If e.Cancelled Then
            DeleteFile(strFolder & strFileName)
        ElseIf Not IsNothing(e.Error) Then
            DeleteFile(strFolder & strFileName)
            Msg_NapakaInternetConnection()
        Else
            Process.Start("explorer.exe", """" & strFolder.TrimEnd("\"c) & """")
        End If
    End Sub
End Class

Public Class MyWebClient
    Inherits System.Net.WebClient

    Private TimeoutMS As Integer = 0

    Public Sub New(ByVal MyTimeoutMS As Integer)
        TimeoutMS = MyTimeoutMS
    End Sub

    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest
        Dim objWebRequest As System.Net.WebRequest

        objWebRequest = MyBase.GetWebRequest(address)
        ' A TimeoutMS of 0 leaves the request's own timeout unchanged.
        If TimeoutMS <> 0 Then objWebRequest.Timeout = TimeoutMS

        Return objWebRequest
    End Function
End Class
