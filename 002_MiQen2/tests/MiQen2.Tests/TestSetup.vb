''' <summary>
''' The program's start-up as MyApplication_Startup runs it, once for all test classes: the loads
''' add to MySMA and throw on a second run. The main window is then shown as Startup shows it,
''' before any file or child window is opened.
''' </summary>
Public Module TestSetup
    Private Loaded As Boolean

    Public Sub LoadOnce()
        If Loaded Then Exit Sub
        GetAppConstants()
        LoadDevices()
        LoadSettNodes()
        LoadComboSettings()
        LoadMeasurementsAll()
        LoadSettingsAll()
        LoadQ_Defaults()
        MySMA.LcdIlumination.LoadCollors()
        MySMA.PqdifTagIDs = New objPqdifTagIDs()
        MyOptions.ReadRegister()
        AddHandler Application.ThreadException, AddressOf MiQen2.My.MyApplication.Application_ThreadException
        Loaded = True
        ShowMainForm()
    End Sub

    ' The repository: up from the test assembly to the folder holding 002_MiQen2.
    Public Function RepoFolder() As String
        Dim Dir As New IO.DirectoryInfo(IO.Path.GetDirectoryName(GetType(TestSetup).Assembly.Location))
        Do Until IO.Directory.Exists(IO.Path.Combine(Dir.FullName, "002_MiQen2", "src"))
            Dir = Dir.Parent
        Loop
        Return Dir.FullName
    End Function

    ' Starts a stand-in from stubs/ (python3 ARGS) and waits until it listens on Port.
    Public Function StartStandIn(ByVal Args As String, ByVal Port As Integer) As Process
        Dim StandIn As Process = Process.Start(New ProcessStartInfo("python3", Args) With {.UseShellExecute = False, .WorkingDirectory = RepoFolder()})
        For i = 1 To 100
            Try
                Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return StandIn
                End Using
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return StandIn
    End Function

    ' Closes the next message box and hands back its text.
    Public Function AnswerMessageBox(ByVal Action As Action) As String
        Dim Shown As String = Nothing
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms
                                        If Box.GetType().Name = "MessageBoxForm" Then
                                            Shown = Box.Text & ": " & Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Box)
                                            Closer.Stop()
                                            Box.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Action()
        Closer.Stop()
        Return Shown
    End Function

    ''' <summary>
    ''' Starts the instrument stand-in (stubs/instrument/instrument.py) on a free loopback port and
    ''' points the IP link at it, as OK in frmKomunikacija does (Modbus TCP framing, address 33).
    ''' </summary>
    Public Function StartInstrument(ParamArray Args() As String) As Process
        Dim Port As Integer = FreePort()
        StartInstrument = StartStandIn("stubs/instrument/instrument.py --db """ & MyApp.Database_SMA & """ --tcp " & Port & " --udp-port 0 --quiet --parent " & Process.GetCurrentProcess().Id & " " & String.Join(" ", Args), Port)
        With MyComms.ComObj("IP")
            .IP_Address = "127.0.0.1"
            .IP_Port = CStr(Port)
            .IP_Protocol = MyComms.IP_Protocols(2)
            .IP_Delay = "0"
        End With
        MyComms.Selected = "IP"
        MiQen2.My.MyProject.Forms.MDIForm1.txtAddress.Text = "33"
    End Function

    ''' <summary>
    ''' MyFlash with the instrument's memory parts, as the memory dialog reads them before a reading.
    ''' </summary>
    Public Sub ReadMemoryInfo()
        Dim SoftVer As String = ""
        MyComm.On_Start()
        MyComm.ReadType("33", SoftVer)
        MyFlash = New clsMemory
        MyFlash.GetInfo("MX350", SoftVer, MyComm.SerNo)
        MyComm.Off_Stop()
    End Sub

    Public Function FreePort() As Integer
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    ''' <summary>
    ''' The main window shown as Startup shows it (its Load reads the links and favourites and opens
    ''' the child windows).
    ''' </summary>
    Public Sub ShowMainForm()
        LoadOnce()
        If MiQen2.My.MyProject.Forms.MDIForm1.Visible Then Exit Sub
        MiQen2.My.MyProject.Forms.MDIForm1.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each window visited by its toolbar button, as a user does, then the one of Button. Mono raises
    ''' a window's Activated only after its Deactivate, which comes only while that window is both in
    ''' front and the main window's active control; a test that worked in a window behind leaves the
    ''' two apart, and the menus would still follow the window before. The visit puts them in step.
    ''' </summary>
    Public Sub BringToFrontAsAUser(ByVal Button As ToolStripItem)
        For Each Item As ToolStripItem In MiQen2.My.MyProject.Forms.MDIForm1.ToolGeneral.Items
            Item.PerformClick()
        Next
        Button.PerformClick()
    End Sub
End Module
