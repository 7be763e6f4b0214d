''' <summary>
''' The program's start-up as MyApplication_Startup runs it, once for all test classes: the loads
''' add to MySMA and throw on a second run.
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
        Loaded = True
    End Sub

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
End Module
