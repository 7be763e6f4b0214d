''' <summary>
''' Loads the reference data for devices, settings and measurements from the Jet database at
''' MyApp.Database_SMA into the shared collections on MySMA, and can create a new empty Jet file.
''' Each loader opens its own connection, runs one or more SELECTs and reads each with a
''' forward-only reader. Every row becomes one object, filled from its columns and from localized
''' texts in ResLang or ResLangSMA, and added under a key taken from the row. The loaders add
''' without clearing first, so each is meant to run once per session. CreateDatabase stands apart
''' from them: it builds a fresh file and can seed a Setting table with version, type and date rows.
''' </summary>
Module BazaDevices
    ''' <summary>
    ''' Reads three tables over one connection: DevGroups, then DevGamas, then Devices. Each reader
    ''' is closed before the next command runs, because an OleDb connection allows only one open
    ''' reader at a time.
    ''' </summary>
    Public Sub LoadDevices() 'device groups, gamas and types
        ' The Jet 4.0 OLE DB provider exists only for 32-bit processes, so this module works only
        ' when the program runs as 32-bit.
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader

        ConSMA.Open()
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM DevGroups ORDER BY Index", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            Dim itmG As New sctGroup
            itmG.Group = DataRead("Group")
            ' Appending "" turns a DBNull cell into an empty string. Columns assigned without it,
            ' such as Group and Simulation, must never be null or the conversion throws.
            itmG.Text = DataRead("Text") & ""
            itmG.Image = DataRead("Image") & ""
            itmG.Simulation = DataRead("Simulation")
            itmG.Upgrades = DataRead("Upgrades")
            MySMA.DevGroups.Add(itmG.Group, itmG)
        Loop
        DataRead.Close()

        ' DevGamas has no ORDER BY because each row is reached only through its Gama key.
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM DevGamas", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            Dim itmA As New objGama
            itmA.Gama = DataRead("Gama")
            itmA.Type_Dec = DataRead("Type_Dec") & ""
            itmA.SerN_Dec = DataRead("SerN_Dec") & ""
            itmA.VerS_Dec = DataRead("VerS_Dec") & ""
            itmA.InterType = DataRead("InterType") & ""
            itmA.Info_Mode = DataRead("Info_Mode")
            itmA.Type_Len = DataRead("Type_Len")
            itmA.SerN_Reg = DataRead("SerN_Reg")
            itmA.SerN_Len = DataRead("SerN_Len")
            itmA.VerS_Reg = DataRead("VerS_Reg")
            itmA.VerS_Len = DataRead("VerS_Len")
            itmA.Pass_Type = DataRead("Pass_Type")
            itmA.Pass_Write = DataRead("Pass_Write")
            itmA.Pass_Read = DataRead("Pass_Read")
            itmA.Pass_ReadNiz = DataRead("Pass_ReadNiz")
            itmA.Memory_Clear = DataRead("Memory_Clear")
            itmA.Comm_Type = DataRead("Comm_Type")
            itmA.Comm_Len = DataRead("Comm_Len")
            itmA.Comm_Max = DataRead("Comm_Max")
            itmA.Desc_Len = DataRead("Desc_Len")
            itmA.Loc_Len = DataRead("Loc_Len")
            itmA.Active_Port = DataRead("Active_Port")
            ' Comm_Reg is indexed by the active port number read from the device.
            itmA.Comm_Reg(0) = DataRead("Comm_Reg0")
            itmA.Comm_Reg(1) = DataRead("Comm_Reg1")
            itmA.Comm_Reg(2) = DataRead("Comm_Reg2")
            itmA.Desc_Reg = DataRead("Desc_Reg")
            itmA.Loc_Reg = DataRead("Loc_Reg")
            itmA.MaxRegRead = DataRead("MaxRegRead")
            itmA.Beep = DataRead("Beep")
            itmA.SuperCap = DataRead("SuperCap")
            itmA.AnalogueInputType = DataRead("AnalogueInputType")
            MySMA.DevGamas.Add(itmA.Gama, itmA)
        Loop
        DataRead.Close()

        CmdSel = New OleDb.OleDbCommand("SELECT * FROM Devices ORDER BY Index", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            Dim itmD As New objDevice
            ' The key is the type text the device reports at 30001, which DecodeDeviceInfo matches.
            itmD.TypeOM = DataRead("TypeOM")
            itmD.Type = DataRead("Type")
            itmD.Gama = DataRead("Gama")
            itmD.Group = DataRead("Group") & ""
            itmD.Image = DataRead("Image") & ""
            itmD.TableSett = DataRead("TableSett") & ""
            itmD.TableMeas = DataRead("TableMeas") & ""
            itmD.MeasPage = DataRead("MeasPage") & ""
            itmD.TableIO_Config = DataRead("TableIO_Config") & ""
            itmD.Flag = DataRead("Flag") & ""
            itmD.TableRAO = DataRead("TableRAO") & ""
            itmD.InterStyle = DataRead("InterStyle") & ""
            itmD.Manufactor = DataRead("Manufactor") & ""
            itmD.ClassA = DataRead("ClassA") & ""
            itmD.PCsoft = DataRead("PCsoft") & ""
            itmD.Manual = DataRead("Manual") & ""
            itmD.Simulation = DataRead("Simulation")
            itmD.Upgrades = DataRead("Upgrades")
            itmD.HarmonicMax = DataRead("HarmonicMax")
            itmD.InterAlarms = DataRead("InterAlarms")
            itmD.QualityReportStyle = DataRead("QualityReportStyle")
            itmD.Memory = DataRead("Memory")
            itmD.SaveCommandReg = DataRead("SaveCommandReg")
            itmD.CheckAddress = DataRead("CheckAddress")
            itmD.FTP_Download = DataRead("FTP_Download")
            itmD.HTML_ToolTip = DataRead("HTML_ToolTip")
            MySMA.Devices.Add(itmD.TypeOM, itmD)
        Loop
        DataRead.Close()
        ConSMA.Close()
    End Sub
    Public Sub LoadSettNodes() 'treeNode nodes
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader
        Dim itm As sctSettNode

        ConSMA.Open()
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM SettTreeNodes", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            itm = New sctSettNode

            itm.Key = DataRead("Key")
            itm.Image = DataRead("Image") & ""
            ' The display text comes from the resource "Res80_" plus the node key, not from the
            ' table, so every key needs a matching resource.
            itm.Text = ResLang.GetString("Res80_" & itm.Key)
            itm.GroupDownload = DataRead("GroupDownload")
            MySMA.SettNodes.Add(itm.Key, itm)
        Loop
        DataRead.Close()
        ConSMA.Close()
    End Sub
    ''' <summary>
    ''' Builds one value-to-text dictionary per combo box. It relies on rows of the same combo being
    ''' adjacent and detects the end of a combo when Group or SubGroup changes.
    ''' </summary>
    Public Sub LoadComboSettings() 'combo settings
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader
        Dim CBName As String
        Dim GrName As String
        Dim GrNo As Integer = 0
        Dim SubGrNo As Integer = 0
        Dim CbxIzmerjeno As String = ""

        ConSMA.Open()
        ' Sorting by Group and SubGroup keeps each combo's rows together, which the break test
        ' below depends on. Index sets the item order inside a combo.
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM ComboSettings ORDER BY Group,SubGroup,Index", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Dim Combo = New Dictionary(Of String, ComboItem)
        Dim Nr As Integer = 0
        GrName = ""
        Do While DataRead.Read
            ' Seeds the tracking values from the first row so that row is not taken as a break,
            ' which would store an empty dictionary.
            If Nr = 0 Then
                GrNo = DataRead("Group")
                SubGrNo = DataRead("SubGroup")
                CbxIzmerjeno = DataRead("Name")
            End If
            ' A change of Group or SubGroup means the previous combo is complete, so it is stored
            ' under the previous row's Name. Example: rows (1,0,cbx_A), (1,0,cbx_A), (1,1,cbx_B);
            ' at the third row a two-item dictionary is stored as cbx_A and a new one is started.
            If (GrNo <> DataRead("Group")) Or (SubGrNo <> DataRead("SubGroup")) Then
                MySMA.ComboSettings.Add(Combo, CbxIzmerjeno)
                Combo = New Dictionary(Of String, ComboItem)
            End If
            ' Pads the group number to three digits for the resource key. Group 7 gives "007" and
            ' group 12 gives "0012" cut to "012". Numbers above 999 would lose their leading
            ' digits.
            GrName = Right("00" & DataRead("Group"), 3)
            CBName = ResLang.GetString("Res90_" & GrName & "_" & DataRead("ResKey"))
            ' M-Bus combos take a variant of the text for each application, chosen by appending
            ' MyApp.NameInternal to the resource key.
            If DataRead("Name") Like "cbx_MBus*" Then
                CBName = ResLang.GetString("Res90_" & GrName & "_" & DataRead("ResKey") & "_" & MyApp.NameInternal) 'cbx_MBusResInputs
            End If
            ' Value is both the key and the item value. A repeated Value inside one combo makes
            ' Dictionary.Add throw.
            Combo.Add(DataRead("Value"), New ComboItem(DataRead("Value"), CBName))
            GrNo = DataRead("Group")
            SubGrNo = DataRead("SubGroup")
            CbxIzmerjeno = DataRead("Name")

            Nr += 1
        Loop
        ' The last combo never meets a change of group, so it is stored here after the loop.
        MySMA.ComboSettings.Add(Combo, CbxIzmerjeno)
        DataRead.Close()
        ConSMA.Close()

        Dim i As Integer
        ' Adds 32 alarm entries to cbx_AlarOut1 with keys 2 to 33 and texts "Alarm 1" to "Alarm
        ' 32". For example, i = 1 gives key 2. cbx_AlarOut1 must already come from the table, and
        ' its values must not include these keys.
        For i = 1 To 32
            MySMA.ComboSettings("cbx_AlarOut1").Add(i + 1, New ComboItem(i + 1, ResLang.GetString("Res35_Alarms_Alarm") & " " & i))
        Next
    End Sub
    Public Sub LoadMeasurementsAll() ' Measurement & Groups
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader
        ConSMA.Open()
        Dim itmG As sctMeasGroups
        Dim itmM As sctMeasurements
        Dim itmS As objSimulationValue
        Dim s As String

        CmdSel = New OleDb.OleDbCommand("SELECT * FROM MeasurementsGroup", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            itmG = New sctMeasGroups
            s = ResLangSMA.GetString("Group_" & DataRead("Key"))
            ' Name is taken from the resource text through IzlusciNiz with "\" and 1, while
            ' ShortName keeps the whole resource string.
            itmG.Name = IzlusciNiz("\", s, 1)
            itmG.ShortName = s
            itmG.Image = "MG_" & DataRead("Image")
            itmG.ChartBar = DataRead("ChartBar")
            itmG.AutoPrefix = DataRead("AutoPrefix")
            itmG.NoNegative = DataRead("NoNegative")
            ' Groups are keyed by the Group column, not by Key, which only selects the resource
            ' text.
            MySMA.MeasurGroups.Add(DataRead("Group"), itmG)
        Loop
        DataRead.Close()

        CmdSel = New OleDb.OleDbCommand("SELECT * FROM MeasurementsAll ORDER By Koda", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            itmM = New sctMeasurements

            s = ResLangSMA.GetString("Meas_" & DataRead("Key"))
            itmM.Name = IzlusciNiz("\", s, 1)
            itmM.ShortName = s
            itmM.NortaVioIdent = DataRead("NortaVio") & ""
            ' Pads short NortaVio identifiers with trailing spaces to exactly four characters, so
            ' "AB" becomes "AB  ". Empty stays empty and longer values are kept unchanged.
            If itmM.NortaVioIdent <> "" And itmM.NortaVioIdent.Length < 4 Then itmM.NortaVioIdent = Left(itmM.NortaVioIdent & "    ", 4)

            itmM.Unit = ResLang.GetString("Res26_Unit_" & DataRead("Unit") & "")
            itmM.P100_Type = DataRead("P100") & ""
            itmM.ProcMin = DataRead("ProcMin")
            itmM.ProcMax = DataRead("ProcMax")
            itmM.ResKey = DataRead("Key")
            itmM.ID_QM = DataRead("ID_QM") & ""
            ' Non-empty IDs get their resource prefix, so "5" becomes "ID_QM_5". Empty IDs stay
            ' empty so callers can test for "".
            If itmM.ID_QM <> "" Then itmM.ID_QM = "ID_QM_" & itmM.ID_QM
            itmM.ID_QU = DataRead("ID_QU") & ""
            If itmM.ID_QU <> "" Then itmM.ID_QU = "ID_QU_" & itmM.ID_QU
            itmM.ID_QC = DataRead("ID_QC") & ""
            If itmM.ID_QC <> "" Then itmM.ID_QC = "ID_QC_" & itmM.ID_QC
            itmM.ID_Phase = DataRead("ID_PHASE") & ""
            If itmM.ID_Phase <> "" Then itmM.ID_Phase = "ID_PHASE_" & itmM.ID_Phase
            itmM.ID_Group = DataRead("ID_GROUP")

            MySMA.Measurements.Add(DataRead("Koda"), itmM)

            ' Simulation values are stored once per ResKey. Several measurements that share a Key
            ' reuse the values from their lowest Koda row, because the query sorts by Koda.
            If MySMA.SimulationData.ValueHex.ContainsKey(itmM.ResKey) = False Then
                itmS = New objSimulationValue(DataRead("SimFlag") & "", DataRead("SimValue1") & "", DataRead("SimValue2") & "", DataRead("SimValue3") & "", DataRead("SimValue4") & "", DataRead("SimValue5") & "")
                MySMA.SimulationData.ValueHex.Add(itmM.ResKey, itmS)
            End If
        Loop
        DataRead.Close()

        ' Harmonic simulation values go into the same ValueHex dictionary with the flag "Hex".
        ' There is no ContainsKey check here, so their keys must differ from the measurement
        ' ResKeys loaded above.
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM SimulationHarmonics ORDER By Index", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            itmS = New objSimulationValue("Hex", DataRead("SimValue1") & "", DataRead("SimValue2") & "", DataRead("SimValue3") & "", DataRead("SimValue4") & "", DataRead("SimValue5") & "")

            MySMA.SimulationData.ValueHex.Add(DataRead("Key"), itmS)
        Loop
        DataRead.Close()
        ConSMA.Close()
    End Sub
    Public Sub LoadSettingsAll() ' setting all
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader

        ConSMA.Open()
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM SettingsAll ORDER By Koda", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            Dim itm As New sctSettingName
            ' Names and tooltips are resources, prefixed "Sett_" and "TT_", looked up with the
            ' column values. HelpTopic is taken directly from the table.
            itm.Name = ResLangSMA.GetString("Sett_" & DataRead("ResName") & "")
            itm.ToolTipText = ResLangSMA.GetString("TT_" & DataRead("ToolTip") & "")
            itm.HelpTopic = DataRead("HelpTopic") & ""
            MySMA.SettingNames.Add(DataRead("Koda"), itm)
        Loop
        DataRead.Close()
        ConSMA.Close()
    End Sub
    Public Sub LoadQ_Defaults() ' quality index defaults
        Dim ConSMA As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim CmdSel As OleDb.OleDbCommand
        Dim DataRead As OleDb.OleDbDataReader
        Dim itm As objQualityDefaultSetting
        Dim Std As Byte

        ConSMA.Open()
        CmdSel = New OleDb.OleDbCommand("SELECT * FROM Q_Defaults ORDER By Index", ConSMA)
        DataRead = CmdSel.ExecuteReader
        Do While DataRead.Read
            Std = DataRead("Standard")
            ' The first row of each Standard creates that standard's container. Later rows of the
            ' same standard add to it, so the rows do not need to be grouped.
            If Not MySMA.QualityDefaults.ContainsKey(Std) Then MySMA.QualityDefaults.Add(Std, New objQualityStandard)
            itm = New objQualityDefaultSetting(DataRead("Flag") & "", DataRead("Validate"), DataRead("Default_0"), DataRead("Default_1"), DataRead("Default_2"), DataRead("Default_3"))
            ' Defaults are keyed by Key within each standard. The same Key may appear under
            ' different standards but not twice in one.
            MySMA.QualityDefaults(Std).DefaultSettings.Add(DataRead("Key"), itm)
        Loop
        DataRead.Close()
        ConSMA.Close()

        ' Fills the global phase label pairs. Index 0 holds the phase name, such as L1, and index
        ' 1 the matching line-to-line name, such as L12.
        PqPhase1S = {ResLang.GetString("Res60_MeasRes_L1_System"), ResLang.GetString("Res60_MeasRes_L12_System")}
        PqPhase1 = {ResLang.GetString("Res60_MeasRes_L1"), ResLang.GetString("Res60_MeasRes_L12")}
        PqPhase2 = {ResLang.GetString("Res60_MeasRes_L2"), ResLang.GetString("Res60_MeasRes_L23")}
        PqPhase3 = {ResLang.GetString("Res60_MeasRes_L3"), ResLang.GetString("Res60_MeasRes_L31")}
    End Sub
    Public Function CreateDatabase(ByVal TypeOM As String, ByVal FileName As String, ByVal CreateTableSetting As Boolean, ByVal AddData As Boolean, ByVal ReportDate As Date) As Boolean
        Try
            Dim MyC As OleDb.OleDbConnection
            Dim cmd As OleDb.OleDbCommand
            Dim sql As String
            Dim NewPath As String = System.IO.Path.GetDirectoryName(FileName)

            ' The folder is created if missing and any existing file is deleted, so the catalog
            ' creates a fresh database at that path.
            Datoteka.CreateDirectory(NewPath)
            Datoteka.DeleteFile(FileName)

            ' The ADOX catalog creates the empty Jet file. Its connection is then closed so the
            ' file is not held open when the OleDb connection below uses it.
            Dim myCat As ADOX.Catalog = Activator.CreateInstance(GetType(ADOX.Catalog))
            myCat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
            myCat.ActiveConnection.Close()

            MyC = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)

            ' Without CreateTableSetting the connection is never opened and the new file stays
            ' empty. Only Param and Value text columns are created.
            If CreateTableSetting = True Then
                MyC.Open()
                cmd = New OleDb.OleDbCommand("CREATE TABLE [Setting] ([Param] TEXT(20), [Value] TEXT(80))", MyC)
                cmd.ExecuteNonQuery()
                If AddData = True Then
                    sql = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('Version','2.0')"
                    Dim cmd2 As New OleDb.OleDbCommand(sql, MyC)
                    cmd2.ExecuteNonQuery()
                    ' OleDb binds ? placeholders by position, so the parameter name "@Value" has
                    ' no effect. Only the order in which parameters are added matters.
                    sql = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('Type',?)"
                    Dim cmd3 As New OleDb.OleDbCommand(sql, MyC)
                    cmd3.Parameters.AddWithValue("@Value", TypeOM)
                    cmd3.ExecuteNonQuery()
                    sql = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('Date',?)"
                    Dim cmd4 As New OleDb.OleDbCommand(sql, MyC)
                    ' Stores the date as text: the date part, a space, then the time in the "Long
                    ' Time" format, both formatted by the current culture.
                    cmd4.Parameters.AddWithValue("@Value", ReportDate.Date & " " & Format(ReportDate, "Long Time"))
                    cmd4.ExecuteNonQuery()
                End If
                cmd.Dispose()
            End If
            MyC.Close()
            MyC.Dispose()
            Return True
        Catch myException As Exception
            Errors.MsgNapakaMapaDostop(Err.Number, Err.Description, Err.Source)
            Return False
        End Try
    End Function

End Module
