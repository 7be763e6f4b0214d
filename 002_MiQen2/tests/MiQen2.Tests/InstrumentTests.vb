Imports System.Windows.Forms

''' <summary>
''' The device jobs against the instrument stand-in (stubs/instrument/instrument.py) over an IP
''' link, driven through Komunikacija.RefreshCommunication as the toolbar and menus drive it, with
''' the main window loaded as at start-up. The stand-in lays out its registers from the shipped
''' device database the program reads.
''' </summary>
Public Class InstrumentTests
    Implements IDisposable

    Private Instrument As Process
    ''' <summary>The socat pty pair of ConnectOnPty and the program's end of it.</summary>
    Private Socat As Process
    Private Pty As String
    Private ReadOnly Answerer As New Timer With {.Interval = 100}
    Private PasswordToType As String = ""
    ''' <summary>While set, message boxes are confirmed (OK) and the save dialog saves to it.</summary>
    Private SaveAs As String = ""
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>While set, message boxes are answered No instead of closed.</summary>
    Private AnswerNo As Boolean

    ''' <summary>
    ''' The program's default form instances (MDIForm1, frmGeslo, ...).
    ''' </summary>
    Private Shared ReadOnly Property Forms As Global.MiQen2.My.MyProject.MyForms
        Get
            Return Global.MiQen2.My.MyProject.Forms
        End Get
    End Property

    Public Sub New()
        ShowMainForm()
        AddHandler Answerer.Tick, AddressOf AnswerDialogs
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Stop()
        If Instrument IsNot Nothing AndAlso Not Instrument.HasExited Then Instrument.Kill()
        If Socat IsNot Nothing Then
            Socat.Kill()
            IO.File.Delete(Pty)
            IO.File.Delete(Pty & "i")
        End If
    End Sub

    ''' <summary>
    ''' Starts the stand-in on a free loopback port and points the IP link at it, as OK in
    ''' frmKomunikacija does (Modbus TCP framing, address 33).
    ''' </summary>
    Private Sub Connect(ParamArray Args() As String)
        Instrument = StartInstrument(Args)
        LastPasswordTime = Date.MinValue
    End Sub

    ''' <summary>
    ''' Starts the stand-in on the instrument end of a socat pty pair (test.sh preloads the pty shim,
    ''' as run.sh does for the program) and hands back the program's end; Dispose removes the pair.
    ''' </summary>
    Private Function ConnectOnPty() As String
        Pty = "/dev/ttyUSB" & Process.GetCurrentProcess().Id
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & Pty & " pty,raw,echo=0,link=" & Pty & "i")
        Do Until IO.File.Exists(Pty & "i") : Threading.Thread.Sleep(100) : Loop
        Connect("--serial", Pty & "i")
        Return Pty
    End Function

    ''' <summary>
    ''' Runs one RefreshCommunication while a timer answers the password dialog with
    ''' PasswordToType, closes the download log once it waits for the user, and closes message
    ''' boxes, keeping their texts.
    ''' </summary>
    Private Sub Refresh(ByVal Key As String)
        Answerer.Start()
        RefreshCommunication(Key, False)
        Answerer.Stop()
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            If F Is Forms.frmGeslo AndAlso F.Visible AndAlso PasswordToType <> "" Then
                Forms.frmGeslo.txtGeslo.Text = PasswordToType
                Forms.frmGeslo.OK_Button.PerformClick()
            ElseIf F Is Forms.frmStatusDownload AndAlso F.Modal Then
                F.GetType.GetMethod("CloseButton_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {F, EventArgs.Empty})
            ElseIf SaveAs <> "" AndAlso F.Visible AndAlso F Is GetType(CommonDialog).GetField("form", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Forms.MDIForm1.SaveDataDlg) Then
                ' Mono's save dialog: the file name typed into its box, then Save.
                Dim Field = Function(Name As String) GetType(FileDialog).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Forms.MDIForm1.SaveDataDlg)
                CType(Field("fileNameComboBox"), ComboBox).Text = SaveAs
                SaveAs = ""
                CType(Field("openSaveButton"), Button).PerformClick()
            ElseIf SaveAs <> "" AndAlso F.GetType.Name = "MessageBoxForm" Then
                F.Controls.OfType(Of Button).First().PerformClick()
            ElseIf F.GetType.Name = "MessageBoxForm" Then
                ' Mono's message box draws its text itself and keeps it in a private field.
                Dim TextField = F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(TextField Is Nothing, F.Text, CStr(TextField.GetValue(F))))
                If AnswerNo Then F.Controls.OfType(Of Button).First(Function(B) B.Text = "No").PerformClick() Else F.Close()
            End If
        Next
    End Sub

    <Fact>
    Public Sub PickingAFavouriteConnectsThroughIt()
        Connect()
        Dim Fav As New FavCommPortObj With {.CommPort = (New CommPortobjClone).Clone(MyComms.ComObj("IP")), .DeviceDescription = "Stand-in"}
        Fav.CommPort.DeviceAddress = "33"
        Forms.MDIForm1.txtAddress.Text = "1"
        MyComms.ComObj("IP").IP_Port = "1"
        With Forms.MDIForm1
            .RefreshFavorites = False
            .cmbFavorites.Items.Clear()
            .cmbFavorites.Items.Add(Fav)
            .RefreshFavorites = True
            Answerer.Start()
            .cmbFavorites.SelectedIndex = 0
            Answerer.Stop()
            Assert.Equal("33", .txtAddress.Text)
        End With
        Assert.Equal(Fav.CommPort.IP_Port, MyComms.ComObj("IP").IP_Port)
        Assert.Equal("00012345", MyDevices.ActiveDeviceOnComm.SerNo)
    End Sub

    <Fact>
    Public Sub NewDeviceOffersTheShippedDeviceType()
        Using Dialog As New frmMyNewDevice
            Assert.Contains("MX350", Dialog.cmbType.Items.Cast(Of Object).Select(Function(Item) Item.ToString()))
        End Using
    End Sub

    ''' <summary>
    ''' Help › Help topics with the instrument connected hands its type's manual, shipped beside the
    ''' program, to xdg-open (here a stand-in first on PATH that notes what it is given).
    ''' </summary>
    <Fact>
    Public Sub HelpOpensTheManualOfTheConnectedType()
        Connect()
        Refresh("RefreshButton")
        Dim Opened As String = CatchXdgOpen()

        Forms.MDIForm1.mnuHelp.PerformClick()

        Assert.Contains("Active_Port", IO.File.ReadAllText(WaitForText(Opened)))
    End Sub

    ''' <summary>
    ''' A stand-in xdg-open put first on PATH; it writes the path it is handed to the returned file.
    ''' </summary>
    Public Shared Function CatchXdgOpen() As String
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "xdg-open" & Now.Ticks)
        IO.Directory.CreateDirectory(Dir)
        IO.File.WriteAllText(Dir & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Dir & "/o"" && mv """ & Dir & "/o"" """ & Dir & "/opened""" & vbLf)
        Process.Start("chmod", "+x """ & Dir & "/xdg-open""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Dir & "/opened"
    End Function

    Public Shared Function WaitForText(ByVal FileName As String) As String
        For i = 1 To 100
            If IO.File.Exists(FileName) Then Return IO.File.ReadAllText(FileName).Trim()
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' File › Open › MMC/SD file on the card image the instrument writes (after a connection, as a
    ''' user would have one): confirmed, saved as a .dd2, converted and opened with the parts a
    ''' memory read gives.
    ''' </summary>
    <Fact>
    Public Sub MemoryCardImageOpensAsADataFile()
        Dim Image As String = DataFileTests.TempFile("Card" & Now.Ticks & ".mmc")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Image))
        Connect("--sd", Image)
        Refresh("RefreshButton")
        SaveAs = IO.Path.ChangeExtension(Image, "dd2")

        Answerer.Start()
        Datoteka.OpenMenu(Image)
        Answerer.Stop()

        Assert.Equal(IO.Path.ChangeExtension(Image, "dd2"), MyAnalyzes.FileName)
        Assert.Equal(4, MyAnalyzes.Parts.Count)
        Using Db As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyAnalyzes.FileName)
            Db.Open()
            For Each Table In {"RecordsA", "Alarms", "Q_Data", "Q_Report"}
                Assert.True(CInt(New OleDb.OleDbCommand("SELECT COUNT(*) FROM " & Table, Db).ExecuteScalar()) > 0, Table)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Devices › Browse the network on the serial link (ConnectOnPty): the search list shows the
    ''' active port's settings, a new address downloaded from the list reaches the instrument, and a
    ''' new search finds it there. Each search is stopped once the instrument is listed, as with
    ''' Cancel.
    ''' </summary>
    <Fact>
    Public Sub BusSearchChangesTheInstrumentsAddress()
        Dim Com As String = ConnectOnPty()
        MyComms.Selected = "RS"
        MyComms.ComObj("RS").Port = New ComboItem(Com, Com)
        Dim Found As objExplorer.NewDeviceFoundEventHandler = Sub() BrFlag = 1
        AddHandler MyExplorer.NewDeviceFound, Found
        Dim Search = Function()
                         Forms.frmNaprave.cmdSearch.PerformClick()
                         For i = 1 To 600
                             Application.DoEvents()
                             If Forms.frmNaprave.lstSearch.Items.Count > 0 AndAlso Forms.frmNaprave.btnDownload.Visible Then Exit For
                             Threading.Thread.Sleep(100)
                         Next
                         Forms.frmNaprave.lstSearch.Items(0).Selected = True
                         Return Forms.frmNaprave.lstSearch.Items(0).SubItems(4).Text
                     End Function
        Try
            Assert.Equal("#33, 115200,None,8,1", Search())
            CType(Forms.frmNaprave.PropertyGrid.SelectedObject, objPropertiesRS).Address = "12"
            Answerer.Start()
            Forms.frmNaprave.btnDownload.PerformClick()
            Answerer.Stop()
            Assert.Equal("#12, 115200,None,8,1", Search())
        Finally
            RemoveHandler MyExplorer.NewDeviceFound, Found
        End Try
    End Sub

    ''' <summary>
    ''' My devices: a double-click on a saved USB device connects through its own port (ConnectOnPty)
    ''' and identifies the instrument there.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOnAUsbDeviceOfMyDevicesConnectsThroughItsPort()
        Dim Com As String = ConnectOnPty()
        Dim Usb As New CommPortObj With {.Type = MyComms.Names("USB"), .Port = New ComboItem(Com, Com), .Speed = Nothing, .DeviceAddress = "33"}
        MyDevices.Devices.Add("USB" & Com, New objMyDevice("MX350", "GNS", "USB", "", Usb, "", True, "", "", ""))
        Forms.frmMyNewDevice.AddListView("USB" & Com, True)
        Try
            Answerer.Start()
            GetType(frmMojeNaprave).GetMethod("lstDevices_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forms.frmMojeNaprave, {Nothing, EventArgs.Empty})
            Answerer.Stop()
            Assert.Equal(Com, MyComms.ComObj("USB").Port.Key)
            Assert.Equal("00012345", MyDevices.ActiveDeviceOnComm.SerNo)
        Finally
            Forms.frmMojeNaprave.lstDevices.Items.Remove(Forms.frmMojeNaprave.lstDevices.SelectedItems(0))
            MyDevices.Devices.Remove("USB" & Com)
        End Try
    End Sub

    <Fact>
    Public Sub RefreshIdentifiesTheInstrument()
        Connect()
        Refresh("RefreshButton")

        Assert.Equal("MX350", MyDevices.ActiveDeviceOnComm.Type)
        Assert.Equal("00012345", MyDevices.ActiveDeviceOnComm.SerNo)
        Assert.Equal("MX350", Forms.MDIForm1.lblDevice.Text)
    End Sub

    <Fact>
    Public Sub ReadSettingsFillsTheSettingsFromTheInstrument()
        Connect()
        Refresh("ReadSettings")

        Assert.Equal("MX350", MySettings.Info.DeviceTypeOM)
        Assert.Equal("230", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)
        Assert.Equal("Stand-in instrument", Trim(MySettings.Settings("S_Desc5").Text))
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' Read settings over unsaved edits asks whether to go on without them; No keeps them and
    ''' reads nothing.
    ''' </summary>
    <Fact>
    Public Sub ReadingAgainOverUnsavedEditsAsksAndNoKeepsThem()
        Connect()
        Refresh("ReadSettings")
        MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec = 400
        Dim Source As String = Forms.frmNastavitve.lblSettInfo.Text
        AnswerNo = True

        Refresh("ReadSettings")

        Dim Asked As String = Assert.Single(Messages)
        Assert.Contains("changes that are not saved", Asked)
        Assert.Contains("[" & Source & "]", Asked)
        Assert.EndsWith("Continue without these changes? (No keeps them.)", Asked)
        Assert.Equal("400", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)
        Assert.Equal(Source, Forms.frmNastavitve.lblSettInfo.Text)
    End Sub

    ''' <summary>
    ''' A changed value goes to the instrument and comes back on the next read.
    ''' </summary>
    <Fact>
    Public Sub DownloadWritesTheChangedSettingToTheInstrument()
        Connect()
        Refresh("ReadSettings")
        MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec = 400

        Refresh("DownloadSettings")
        Refresh("ReadSettings")

        Assert.Equal("400", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)

        ' A new IP address outside the subnet (bit 6 of the warnings) is asked about first; No
        ' stops the download.
        AnswerNo = True
        Answerer.Start()
        Assert.False(Download_ShowMsgBox("MX350", 64))
        Answerer.Stop()
        AnswerNo = False
        Assert.Contains(Messages, Function(m) m.Contains(ResLang.GetString("Res99_03_Err_Comm_Subnet")))

        ' A FLAG link writes no Modbus registers: a write answers 1, no reply.
        MyComms.Selected = "FLAG"
        Try
            Assert.Equal(1, CInt(MyComm.WriteReg(40101, CodeT1(1))))
        Finally
            MyComms.Selected = "IP"
        End Try
    End Sub

    ''' <summary>
    ''' With passwords set on the instrument, a wrong password is refused with a message and
    ''' nothing is written.
    ''' </summary>
    <Fact>
    Public Sub DownloadWithAWrongPasswordLeavesTheInstrumentUnchanged()
        Connect("--pass1", "BBBB", "--pass2", "CCCC")
        Refresh("ReadSettings")
        MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec = 400
        PasswordToType = "ZZZZ"

        Refresh("DownloadSettings")
        Assert.Contains(Messages, Function(m) m.Contains(ResLang.GetString("Res99_01_Err_Pas_Invalid")))
        Messages.Clear()
        Refresh("ReadSettings")

        Assert.Equal("230", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)
    End Sub

    ''' <summary>
    ''' Ethernet browse goes to the address set in Options\BrowseAddress (here this machine) and
    ''' lists the instrument from its discovery reply.
    ''' </summary>
    <Fact>
    Public Sub BrowseListsTheInstrumentThatAnswersDiscovery()
        Connect("--udp-port", "33333")
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "BrowseAddress", "127.0.0.1")

        Answerer.Start()
        Komunikacija.BrowseIP()
        Answerer.Stop()

        Assert.Empty(Messages)
        Dim Found As objPropertiesIP = MyExplorer.SearchResults("00012345")
        Assert.Equal("MX350", Found.Type)
        Assert.Equal("1.05", Found.SoftVer)
        Assert.Equal("33", Found.Modbus)
        Assert.False(Found.DHCP)
        Assert.Equal(MyComms.ComObj("IP").IP_Port, CStr(Found.IpPort))
    End Sub

    ''' <summary>
    ''' Assigning a new port by the instrument's MAC: the instrument takes it, and the browse that
    ''' follows shows it there.
    ''' </summary>
    <Fact>
    Public Sub AssignGivesTheInstrumentANewPort()
        Connect("--udp-port", "33333")
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "BrowseAddress", "127.0.0.1")
        Dim NewPort As Integer = FreePort()

        Answerer.Start()
        Komunikacija.BrowseIP()
        Komunikacija.AssignIP(MyExplorer.SearchResults("00012345").MAC, "127.0.0.1", CStr(NewPort), False)
        Answerer.Stop()

        Assert.Empty(Messages)
        Assert.Equal(CStr(NewPort), CStr(MyExplorer.SearchResults("00012345").IpPort))
        Using Client As New Net.Sockets.TcpClient("127.0.0.1", NewPort)
        End Using
    End Sub

    ''' <summary>
    ''' A memory read as OK in the memory dialog starts it, from a start date: the recorder
    ''' records from that date on, found by the pointer seek and read with 'D' frames, land in a
    ''' new data file.
    ''' </summary>
    <Fact>
    Public Sub ReadMemoryStoresTheRecorderRecordsFromTheStartDate()
        Connect()
        ' Memory info of another device type is refused, and the menus come back.
        MyFlash = New clsMemory
        Refresh("ReadMemoryFlash")
        Assert.True(Forms.MDIForm1.MainMenu1.Enabled)

        ReadMemoryInfo()
        ' In the memory dialog the first template (since the last reading) stays picked.
        Forms.frmMemoryInfoRead.Show()
        Forms.frmMemoryInfoRead.cmbTemplate.SelectedIndex = 2
        Forms.frmMemoryInfoRead.cmbTemplate.SelectedIndex = 0
        Assert.Equal("Template1", Forms.frmMemoryInfoRead.cmbTemplate.SelectedItem.Key)
        Forms.frmMemoryInfoRead.Hide()
        MyFlash.FileName = IO.Path.Combine(IO.Path.GetTempPath(), "InstrumentTests" & Now.Ticks & ".dd2")
        MyFlash.ReadingStartDate = Today.AddDays(-2)
        MyFlash.ReadingTemplate = "Template3"
        MyFlash.Parts("1").Checked = True
        Dim FileName As String = MyFlash.FileName

        Refresh("ReadMemoryFlash")

        Using Db As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
            Db.Open()
            Dim First As Date = New OleDb.OleDbCommand("SELECT MIN(T_Stamp) FROM RecordsA", Db).ExecuteScalar()
            Dim Last As Date = New OleDb.OleDbCommand("SELECT MAX(T_Stamp) FROM RecordsA", Db).ExecuteScalar()
            Dim Voltage As Double = New OleDb.OleDbCommand("SELECT Record1 FROM RecordsA", Db).ExecuteScalar()
            Assert.Equal(Today.AddDays(-2), First)
            Assert.True(Now.Subtract(Last).TotalMinutes < 16)
            Assert.InRange(Voltage, 220, 240)
        End Using
        IO.File.Delete(FileName)
    End Sub
End Class
