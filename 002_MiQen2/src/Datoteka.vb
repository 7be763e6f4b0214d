''' <summary>
''' Opens, converts, saves and exports two kinds of file. Settings files (.msf) are INI text read
''' through the kernel32 profile-string functions. Measured-data files are Jet OLE DB databases
''' (.dd2), and older .ddf and .mmc sources are converted into a new .dd2 before they are opened.
''' The dialog and path entry points choose a loader by filter index or extension. Conversion first
''' gets a target name from SaveDataFile, so it writes to a new file and never to the source, and
''' OpenDataFile then loads the result. Successful opens and saves go to LastFilesAdd, which keeps
''' the recent-files menu at five entries, and the entry points finish with ZakleniToolbarMDI.
''' </summary>
Module Datoteka

    ''' <summary>
    ''' Last connection opened by OpenDataFile, kept at module level so that function's error
    ''' handler can close it.
    ''' </summary>
    Dim MyOpenConnection As OleDb.OleDbConnection
    ''' <summary>
    ''' Win32 INI reader; ReadIniFile gives it a 1024-character buffer and uses the returned
    ''' character count to cut out the value.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' Win32 INI writer used by WriteIniFile; its return value is ignored.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' Counts settings saves in this session; SaveSettingFile uses it to suggest names for unnamed
    ''' settings, e.g. device type T with counter 2 suggests T-3.
    ''' </summary>
    Dim FileCounter As Integer = 0

    ''' <summary>
    ''' Lets the user pick a .msf file and loads it with the unsaved-changes flag False; only a
    ''' successful load reaches the recent-files list.
    ''' </summary>
    Public Sub OpenSettings()

        With MDIForm1.OpenSettDialog
            .Filter = ResLang.GetString("Res10_MDI_B3_11") & " |*.msf"
            .FilterIndex = 1
            .FileName = ""
            .RestoreDirectory = True

            If .ShowDialog(MDIForm1) = Windows.Forms.DialogResult.OK Then

                ' A failed load leaves here, so neither LastFilesAdd nor the toolbar refresh runs.
                If OpenSettingFile(.FileName, False) = False Then Exit Sub
                LastFilesAdd(.FileName)

                ' Set after the dialog closes so the next dialog starts in the folder just used;
                ' RestoreDirectory only resets the process working folder.
                .InitialDirectory = System.IO.Path.GetDirectoryName(.FileName)
            End If
        End With

        ZakleniToolbarMDI()

    End Sub

    ''' <summary>
    ''' Filters are in a fixed order, 1 = .dd2, 2 = .mmc, 3 = .ddf; FilterIndex only preselects one,
    ''' and the filter the user ends on picks the loader, not the file's extension.
    ''' </summary>
    Public Sub OpenData(ByVal FilterIndex As Byte)

        Dim FileName As String

        With MDIForm1.OpenDataDialog
            .Filter = ResLang.GetString("Res10_MDI_B3_21") & "|*.dd2|" & ResLang.GetString("Res10_MDI_B3_31") & "|*.mmc|" & ResLang.GetString("Res10_MDI_B3_22") & "|*.ddf"
            .FilterIndex = FilterIndex
            .FileName = ""
            .RestoreDirectory = True

            If .ShowDialog(MDIForm1) = Windows.Forms.DialogResult.OK Then

                FileName = .FileName

                Select Case .FilterIndex
                    Case 1
                        If OpenDataFile(FileName) = False Then
                            Exit Sub
                        End If
                    Case 2
                        If OpenSD(FileName) = False Then
                            Exit Sub
                        Else
                            ' OpenSD replaces FileName by reference with the new .dd2 path, so the
                            ' converted file, not the .mmc, is stored and listed.
                            MyAnalyzes.FileName = FileName
                        End If

                    Case 3
                        ' ConvertDDFtoDD2 also replaces FileName by reference with the copied
                        ' file, which is then opened as a normal .dd2.
                        If ConvertDDFtoDD2(FileName) = False Then
                            Exit Sub
                        Else
                            If OpenDataFile(FileName) = False Then
                                Exit Sub
                            End If
                            MyAnalyzes.FileName = FileName
                        End If
                End Select


                LastFilesAdd(FileName)
                ' Uses the dialog's own selection, so the next dialog opens in the source file's
                ' folder even when the converted file was saved elsewhere.
                .InitialDirectory = System.IO.Path.GetDirectoryName(.FileName)
            End If
        End With

        ZakleniToolbarMDI()

    End Sub

    ''' <summary>
    ''' Opens a file given by path, choosing the loader by its last three characters in any case; a
    ''' missing file only shows a message.
    ''' </summary>
    Public Sub OpenMenu(ByVal FileName As String)


        If IO.File.Exists(FileName) = False Then
            MsgBox(ResLang.GetString("Res99_02_Err_File_02"), MsgBoxStyle.Information, MyApp.Name)
            Exit Sub
        Else

            Select Case LCase(Right(FileName, 3))
                ' This path passes True as the unsaved-changes flag, unlike the dialog path.
                Case "msf" : If OpenSettingFile(FileName, True) = False Then Exit Sub
                Case "dd2" : If OpenDataFile(FileName) = False Then Exit Sub
                ' OrElse keeps a failed conversion from being opened; after success FileName is
                ' the copied .dd2, and that path is listed.
                Case "ddf" : If ConvertDDFtoDD2(FileName) = False OrElse OpenDataFile(FileName) = False Then Exit Sub
                Case "mmc" : If OpenSD(FileName) = False Then Exit Sub
            End Select

            LastFilesAdd(FileName)
        End If

        ZakleniToolbarMDI()

    End Sub

    ''' <summary>
    '''   Function open setting file.
    ''' </summary>
    ''' <returns>
    '''   True - file opened
    '''   False - file failed to open
    ''' </returns>
    Public Function OpenSettingFile(ByVal FileName As String, ByVal MsgSaveChanges As Boolean) As Boolean 'Odpiranje nastavitvene datoteke

        ' Any runtime error jumps to Err_Renamed, which clears the settings info label, reports
        ' the error and returns False.
        On Error GoTo Err_Renamed

        frmNastavitve.Activate()

        If MySettings.Changes = True Then
            ' Answering No keeps the current settings and returns False, so callers skip
            ' LastFilesAdd.
            If MsgSettingsNotSaved(frmNastavitve.lblSettInfo.Text) = vbNo Then
                OpenSettingFile = False
                Exit Function
            End If
        End If

        ' The form is cleared before the file is read, so a file rejected below still leaves it
        ' empty.
        frmNastavitve.InfoHide()
        frmNastavitve.Grid1.Rows.Clear()
        frmNastavitve.HideEditControls()
        frmNastavitve.Tree1.Nodes.Clear()

        ' Lets the cleared form repaint before the file is read.
        System.Windows.Forms.Application.DoEvents()

        Dim SoftVer As String
        Dim typeOM As String


        SoftVer = ReadIniFile(FileName, "Main", "Version")
        typeOM = ReadIniFile(FileName, "Main", "Type")

        ' Only version 1.00 files whose Main/Type is a key of MySMA.Devices are accepted; a
        ' missing key reads back as an empty string and fails here.
        If SoftVer <> "1.00" Or MySMA.Devices.ContainsKey(typeOM) = False Then
            MsgBox(ResLang.GetString("Res99_02_Err_File_09"), MsgBoxStyle.Information, MyApp.Name)
            OpenSettingFile = False
            Exit Function
        End If

        ' MySettings loads the file for that device type, then ShowSettings fills the cleared form
        ' from it.
        MySettings.OpenSettings(typeOM, FileName, True)

        frmNastavitve.ShowSettings(FileName)


        MdiStatusBar_Hide()

        OpenSettingFile = True

        Exit Function
Err_Renamed:

        frmNastavitve.lblSettInfo.Text = ""

        MsgNapakaOdpri(Err.Number, Err.Description, Err.Source)

        MdiStatusBar_Hide()

        OpenSettingFile = False

    End Function

    ''' <summary>
    '''   Function open measured data file
    ''' </summary>
    ''' <returns>
    '''   True - file load successfully
    '''   False - file failed to load
    ''' </returns>
    Public Function OpenDataFile(ByVal FileName As String) As Boolean

        ' On any error the handler closes the connection held in MyOpenConnection, resets cursor,
        ' status bar and info label, reports the error and returns False.
        On Error GoTo Err_Renamed

        Dim SoftVer As String = "2.0"
        Dim StLim As Integer


        MDIForm1.Cursor = Cursors.WaitCursor

        ' Parts and connection are replaced so nothing from a previously opened file mixes with
        ' this one.
        MyAnalyzes.Parts.Clear()
        MyAnalyzes.DbConnection = Nothing
        MyAnalyzes.DbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
        MyAnalyzes.DbConnection.Open()

        MyOpenConnection = MyAnalyzes.DbConnection

        ' Setting is a key/value table with Param and Value columns; if no row matches, Read
        ' returns False and Item raises, which sends control to the error handler.
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='Version'", MyAnalyzes.DbConnection)
        Dim RD As OleDb.OleDbDataReader
        Dim j As Byte

        RD = cmd.ExecuteReader
        RD.Read()
        SoftVer = RD.Item("Value")

        ' Only format 2.0 is read; ConvertDDFtoDD2 writes this version into older files.
        If SoftVer <> "2.0" Then
            MdiStatusBar_Hide()
            MsgDatotekaNapacnaVerzija()
            MyAnalyzes.DbConnection.Close()
            MDIForm1.Cursor = Cursors.Default
            Return False
        End If

        cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='Type'", MyAnalyzes.DbConnection)
        RD = cmd.ExecuteReader
        RD.Read()
        MyAnalyzes.TypeOM = RD.Item("Value")

        ' The device type must be a key of MySMA.Devices, otherwise the lookup throws and the
        ' error path runs.
        MyAnalyzes.MemoryType = MySMA.Devices(MyAnalyzes.TypeOM).Memory

        cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='I_SoftVer'", MyAnalyzes.DbConnection)
        RD = cmd.ExecuteReader
        RD.Read()
        Dim DeviceSoftVer As String = RD.Item("Value")
        ' I_SoftVer is stored as hexadecimal text, e.g. "1A" parses to 26, before Decode_SoftVer
        ' turns it into the version string that selects the memory settings.
        DeviceSoftVer = Decode_SoftVer(Convert.ToInt32(DeviceSoftVer, 16))

        MyAnalyzes.MemorySett.ReadSettingsFromDatabase(MyAnalyzes.DbConnection, MyAnalyzes.TypeOM, "Memory", DeviceSoftVer)
        MyAnalyzes.DateFunctions = New objDateFunctions(MyAnalyzes.MemoryType, Year(Now))

        ' Five parallel arrays, one column per memory part: part key, the setting that must exist,
        ' the optional time setting, the part type and the table that must exist. Index j belongs
        ' together in all of them, e.g. j = 5 adds part "8" of type "4" when Q_Standard and table
        ' Q_Data exist, with its limit from Q_Period. Length and order must stay matched.
        Dim TipFile() As String = {"1", "2", "3", "4", "5", "8", "7", "6"}
        Dim KeyFile() As String = {"M_Count_A", "M_Count_B", "M_Count_C", "M_Count_D", "A_Flag", "Q_Standard", "Nothing", "Q_Standard"}
        Dim KeyTime() As String = {"M_Time_A", "M_Time_B", "M_Time_C", "M_Time_D", "Nothing", "Q_Period", "Nothing", "Nothing"}
        Dim NumType() As String = {"1", "1", "1", "1", "2", "4", "5", "3"}
        Dim KeyRecod() As String = {"RecordsA", "RecordsB", "RecordsC", "RecordsD", "Alarms", "Q_Data", "", "Q_Report"}

        For j = 0 To UBound(TipFile)

            StLim = 0
            ' StLim stays 0 without a time setting; when one exists its Text must convert with
            ' CInt, or the error path runs.
            If MyAnalyzes.MemorySett.Settings.ContainsKey(KeyTime(j)) = True Then StLim = CInt(MyAnalyzes.MemorySett.Settings.Item(KeyTime(j)).Text)

            ' A part is added only when both its setting and its table exist; And evaluates both
            ' sides, so the table query runs every time.
            If MyAnalyzes.MemorySett.Settings.ContainsKey(KeyFile(j)) = True And DatabaseContainsTable(MyAnalyzes.DbConnection, KeyRecod(j)) = True Then

                Dim tmpMemInPart As New clsMemoryPart(MyAnalyzes, TipFile(j), NumType(j), 0, 0, 0, StLim, 0, 0, 0, 0, False)
                ' Parts was cleared above and the TipFile keys differ, so Add cannot hit a
                ' duplicate key here.
                MyAnalyzes.Parts.Add(TipFile(j), tmpMemInPart)
                tmpMemInPart.GetRecordedParameters()
            End If
        Next

        ' The maximum is twice the part count plus two, e.g. 3 parts give 8.
        MdiStatusBar_Ini("Open", ((MyAnalyzes.Parts.Count) * 2) + 2, ProgressBarStyle.Blocks)

        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Standard") = True Then

            ' Default value handed to LoadQualityDatabase: 164, or 212 when a Q_SigV_Kak setting
            ' exists.
            Dim SEN_STdef As Byte = 164

            If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_SigV_Kak") = True Then SEN_STdef = 212


            ' The standard is the decimal value of register 1 of Q_Standard; it keys both the
            ' quality database load and MySMA.QualityDefaults.
            Dim MemorySens_ST As Byte = MyAnalyzes.MemorySett.Settings("Q_Standard").Reg(1).New_ValueDec
            MyAnalyzes.LoadQualityDatabase(MemorySens_ST, SEN_STdef)

            ' Reset first so a marker from a previously opened file does not remain; it is set
            ' again only when the stored limits fail the default check.
            MyAnalyzes.InfoPrint.NonDefault = ""
            If MySMA.QualityDefaults.Item(MemorySens_ST).ValidateDefaultValeus(MyAnalyzes.MemorySett.Settings) = False Then
                MyAnalyzes.InfoPrint.NonDefault = " - (#) " & ResLang.GetString("Res85_CustomLimits")

            End If

            MyAnalyzes.InfoPrint.Standard = MyAnalyzes.MemorySett.Settings("Q_Standard").Text
        End If

        MdiStatusBar_Povecaj(1)

        ' Runs after all parts exist and while the connection is open, because each part's report
        ' info is read from its own table through it.
        For Each mp As KeyValuePair(Of String, clsMemoryPart) In MyAnalyzes.Parts
            mp.Value.ReportInfo = New objReportPartInfo(mp.Value.TableName, mp.Value.PartType, MyAnalyzes.DbConnection)
            MdiStatusBar_Povecaj(1)
        Next


        cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='Date'", MyAnalyzes.DbConnection)
        RD = cmd.ExecuteReader
        RD.Read()
        MdiStatusBar_Povecaj(1)
        ' The report date is read before the connection is closed below.
        MyAnalyzes.ReportDate = RD.Item("Value")

        MyAnalyzes.FileName = FileName
        frmAnalize.ShowAnalyzes(FileName)

        MdiStatusBar_Hide()

        cmd.Dispose()
        RD.Close()
        MyAnalyzes.DbConnection.Close()
        MDIForm1.Cursor = Cursors.Default

        Return True

Err_Renamed:

        ' The module field is used here, so the close still happens when the error arose anywhere
        ' after the connection was opened.
        If MyOpenConnection IsNot Nothing Then MyOpenConnection.Close()
        MdiStatusBar_Hide()

        frmAnalize.lblInfo.Text = ""

        MDIForm1.Cursor = Cursors.Default

        MsgNapakaOdpri(Err.Number, Err.Description, Err.Source)

        Return False

    End Function

    ''' <summary>
    ''' Lists tables through the OLE DB schema, restricting the fourth column (table type) to TABLE,
    ''' then compares names exactly with =, so case must match.
    ''' </summary>
    Public Function DatabaseContainsTable(ByVal DbConnection As OleDb.OleDbConnection, ByVal TableName As String) As Boolean

        Dim Dt As DataTable
        Dt = DbConnection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

        Dim i As Integer

        For i = 0 To Dt.Rows.Count - 1

            If Dt.Rows(i)("TABLE_NAME").ToString = TableName Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' The active child form's Name decides what is saved; data files always go through the Save As
    ''' dialog, whatever SaveAs says.
    ''' </summary>
    Public Sub SaveFile(ByVal SaveAs As Boolean)
        ' Needs an active MDI child; with none, reading Name throws.
        If MDIForm1.ActiveMdiChild.Name = "frmNastavitve" Then
            SaveSettingFile(SaveAs)
        End If

        If MDIForm1.ActiveMdiChild.Name = "frmAnalize" Then
            SaveDataFile(MyAnalyzes.FileName, True, True)
        End If


        MdiStatusBar_Hide()
        ZakleniToolbarMDI()
    End Sub

    ''' <summary>
    ''' Saves the current settings; a missing name, a read-only file or SaveAs brings up the dialog,
    ''' and a .msf extension is added when absent.
    ''' </summary>
    Public Sub SaveSettingFile(ByVal SaveAs As Boolean)

        On Error GoTo Err_Renamed

        Dim FileName As String = MySettings.Info.FileName


        If FileName = "" Then
            SaveAs = True
            ' Only a suggested name; e.g. type T with FileCounter 0 suggests T-1.
            FileName = MySettings.Info.DeviceTypeOM & "-" & CStr(FileCounter + 1)

        ElseIf IsFileReadOnly(FileName) = True Then
            SaveAs = True
            MsgReadOnlyFile()
        End If


        If SaveAs = True Then

            Dim Dlg As SaveFileDialog = MDIForm1.SaveSettDlg
            ' Settings whose serial number is a registered device use a separate dialog object,
            ' which keeps its own folder and name between uses.
            If MyDevices.Devices.ContainsKey(MySettings.Info.SerNo) = True Then Dlg = MDIForm1.SaveSettMyDev

            With Dlg
100:
                ' Re-entry point: picking a read-only file jumps back here and shows the dialog
                ' again until the user picks a writable file or cancels.
                .Filter = ResLang.GetString("Res10_MDI_B3_11") & " |*.msf"
                .FilterIndex = 1
                .FileName = FileName

                ' Settings read from a registered meter start in that device's default folder,
                ' which is created first so the dialog can open it.
                If MySettings.Info.SourceIsMeter = True And MyDevices.Devices.ContainsKey(MySettings.Info.SerNo) = True Then
                    .InitialDirectory = MyDevices.Devices(MySettings.Info.SerNo).PathDefaultFolder
                    CreateDirectory(MyDevices.Devices(MySettings.Info.SerNo).PathDefaultFolder)
                Else
                    .RestoreDirectory = True
                End If

                ' Cancel leaves without saving, listing or counting.
                If .ShowDialog(MDIForm1) <> Windows.Forms.DialogResult.OK Then Exit Sub
                If IsFileReadOnly(.FileName) = True Then
                    MsgReadOnlyFile()
                    GoTo 100
                End If

                FileName = .FileName

                ' After a meter save the next start goes back to the general settings path;
                ' otherwise it follows the folder just used.
                If MySettings.Info.SourceIsMeter = True And MyDevices.Devices.ContainsKey(MySettings.Info.SerNo) = True Then
                    .InitialDirectory = MyOptions.PathSettings
                Else
                    .InitialDirectory = System.IO.Path.GetDirectoryName(.FileName)
                End If

            End With

        End If

        ' E.g. T-1 becomes T-1.msf, while a name already ending in .MSF in any case is kept.
        If Right(StrConv(FileName, vbLowerCase), 4) <> ".msf" Then FileName &= ".msf"

        MySettings.SaveSettings(FileName, True)

        LastFilesAdd(FileName)
        ' Grows on every successful save, so the next unnamed suggestion gets the next number.
        FileCounter = FileCounter + 1

        frmNastavitve.lblSettInfo.Text = FileName

        frmNastavitve.SettingGridRefresh()

        Exit Sub
Err_Renamed:
        MsgNapakaShrani(Err.Number, Err.Description, Err.Source)
    End Sub

    ''' <summary>
    '''   Function saves measured data file to defined location
    ''' </summary>
    ''' <param name="FileName">The new file name with full path</param>
    ''' <param name="AddLastFiles">Adds file to list of Latest files</param>
    ''' <param name="CopyFile">Copy opened file to SaveAs location</param>
    ''' <returns>True - file save success</returns>
    Public Function SaveDataFile(ByRef FileName As String, ByVal AddLastFiles As Boolean, ByVal CopyFile As Boolean) As Boolean
        On Error GoTo Err_Renamed

        Dim SaveAsFileName As String
        ' File is only the suggested name; FileName keeps the source path for the copy below.
        Dim File As String = FileName
        Dim Info As String = ""

        ' The analysis form's info label text is compared with the chosen path below, and a match
        ' stops the save.
        Info = frmAnalize.lblInfo.Text

        With MDIForm1.SaveDataDlg
100:

            ' A known data extension is stripped so the dialog suggests the bare name with .dd2,
            ' e.g. m.mmc suggests m.
            If Right(StrConv(File, vbLowerCase), 4) = ".dd2" Or Right(StrConv(File, vbLowerCase), 4) = ".ddf" Or Right(StrConv(File, vbLowerCase), 4) = ".mmc" Then File = Left(File, File.Length - 4)

            .Filter = ResLang.GetString("Res10_MDI_B3_21") & "|*.dd2"
            .FilterIndex = 1
            .FileName = File
            .RestoreDirectory = True

            If .ShowDialog(MDIForm1) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If

            ' A read-only target sends the user back to the dialog.
            If IsFileReadOnly(.FileName) = True Then
                MsgReadOnlyFile()
                GoTo 100
            End If

            ' Exact, case-sensitive string comparison with the label text.
            If .FileName = Info Then
                MsgFileAlreadyOpened(.FileName)
                Return False
            End If

            SaveAsFileName = .FileName

            .InitialDirectory = System.IO.Path.GetDirectoryName(.FileName)

        End With

        ' With CopyFile the target is deleted first and, if it still exists, the access message is
        ' shown and nothing is copied; without it only the name is chosen, as OpenSD needs.
        If CopyFile = True Then
            DeleteFile(SaveAsFileName)
            If IO.File.Exists(SaveAsFileName) = True Then
                MsgNapakaFileDostop(Err.Number, Err.Description, Err.Source)
                Return False
            End If

            ' File.Copy does not overwrite, so the delete above is what lets it succeed when the
            ' target already existed.
            IO.File.Copy(FileName, SaveAsFileName)
        End If
        If AddLastFiles = True Then LastFilesAdd(SaveAsFileName)

        ' The caller's variable receives the new path by reference, also when nothing was copied.
        FileName = SaveAsFileName

        Return True
Err_Renamed:

        MsgNapakaShrani(Err.Number, Err.Description, Err.Source)
        Return False
    End Function

    ''' <summary>
    ''' Converts a memory-card file: asks the user, picks a .dd2 target name without copying, has
    ''' clsMemory.ReadSD write the target from the source, then opens and lists the target and
    ''' returns its path through FileName.
    ''' </summary>
    Public Function OpenSD(ByRef FileName As String) As Boolean

        On Error GoTo Err_Renamed

        Dim FileName_OLD As String = FileName
        Dim result As Boolean

        If MsgConvertSDFile() = False Then Return False

        If SaveDataFile(FileName_OLD, False, False) = False Then Return False

        MDIForm1.Cursor = Cursors.WaitCursor

        ' MyFlash lives only for this read; it is released right after and again in the error
        ' handler.
        MyFlash = New clsMemory
        result = MyFlash.ReadSD(FileName, FileName_OLD)
        MyFlash = Nothing

        If result = False Then
            ' A failed read removes whatever exists at the target path.
            DeleteFile(FileName_OLD)
            MdiStatusBar_Hide()
            MDIForm1.Cursor = Cursors.Default
            Return False
        End If

        If OpenDataFile(FileName_OLD) = False Then Exit Function
        LastFilesAdd(FileName_OLD)

        FileName = FileName_OLD

        MdiStatusBar_Hide()

        MDIForm1.Cursor = Cursors.Default

        Return True
Err_Renamed:

        MdiStatusBar_Hide()
        MyFlash = Nothing
        frmAnalize.lblInfo.Text = ""
        MDIForm1.Cursor = Cursors.Default
        MsgNapakaFileConvert(Err.Number, Err.Description, Err.Source)

        Return False

    End Function

    ''' <summary>
    ''' Exports the current analysis to MyAnalyzes.InfoExport.FileName, which must be set
    ''' beforehand; an existing file there is deleted first, and if it cannot be, the export stops
    ''' with an access message.
    ''' </summary>
    Public Sub ExportAnalyzes()

        On Error GoTo Err_Renamed

        MDIForm1.Cursor = Cursors.WaitCursor

        DeleteFile(MyAnalyzes.InfoExport.FileName)

        If IO.File.Exists(MyAnalyzes.InfoExport.FileName) = True Then
            MsgNapakaFileDostop(Err.Number, Err.Description, Err.Source)
            Exit Sub
        End If

        MdiStatusBar_Ini("Export", 0, ProgressBarStyle.Blocks)

        ' The state of the export form's open-file checkbox is passed into objDataExport along
        ' with the analysis.
        Dim ExportClass As New objDataExport(MyAnalyzes, frmExport.chkOpenFile.Checked)

        ExportClass.Export()

        MdiStatusBar_Hide()
        MDIForm1.Cursor = Cursors.Default

        Exit Sub
Err_Renamed:

        MdiStatusBar_Hide()
        MDIForm1.Cursor = Cursors.Default
        MsgNapakaExport(Err.Number, Err.Description, Err.Source)

    End Sub

    ''' <summary>
    ''' Builds a PDF for the quality report selected on the analysis form, saves it in the data
    ''' file's folder and opens it.
    ''' </summary>
    Public Sub GeneratePqReport()
        On Error GoTo Err_Renamed

        MDIForm1.Cursor = Cursors.WaitCursor


        Dim FileName As String
        Dim ReportClass As objReportGenerator
        Dim PqReport As objQualityReport = frmAnalize.PageQuality.QualityReports.Reports(frmAnalize.PageQuality.SelectedReportKey)
        Dim ReportNumber As String = PqReport.ReportNumber
        ' The name joins the localized report prefix, IzlusciNiz's piece of the report number
        ' taken with "/", the full number and the data file's base name.
        FileName = IO.Path.GetDirectoryName(MyAnalyzes.FileName) & "\" & ResLang.GetString("Res87_ReportPQ_1") & " " & IzlusciNiz("/", ReportNumber, 1) & "_" & ReportNumber & " - " & IO.Path.GetFileNameWithoutExtension(MyAnalyzes.FileName) & ".pdf"

        ReportClass = New objReportGenerator(PqReport)
        ReportClass.CreateReport()

        ReportClass.SaveReport(FileName)

        OpenFile(FileName)


        MDIForm1.Cursor = Cursors.Default

        Exit Sub
Err_Renamed:

        MDIForm1.Cursor = Cursors.Default
        MsgNapakaExport(Err.Number, Err.Description, Err.Source)
    End Sub

    ''' <param name="FileName">Full path of opened file</param>
    ''' <returns>True if convert was successful</returns>
    Public Function ConvertDDFtoDD2(ByRef FileName As String) As Boolean
        ' Upgrades a .ddf database to the 2.0 layout in a copy made by SaveDataFile and returns
        ' the copy's path through FileName; the steps run in a fixed order on one connection, so
        ' an error midway leaves the copy with only the steps done so far.
        If MsgConvertDataFile() = False Then Return False

        Dim FileDdf As String = FileName
        Dim cmd As OleDb.OleDbCommand
        Dim cmdSetting As OleDb.OleDbCommand
        Dim Db As OleDb.OleDbConnection
        Dim RD As OleDb.OleDbDataReader
        Dim Query As String
        Dim TypeOM As String
        Dim TypeMemory As Byte

        ' The copy is made before error handling starts; SaveDataFile reports its own errors.
        If SaveDataFile(FileDdf, False, True) = False Then Return False


        On Error GoTo Err_Renamed
        ' Memory types 1 and 2 both reach exactly eight steps: type 1 adds three extra single
        ' steps and one at the end, and type 2 adds one after the output settings and three more
        ' in either quality branch.
        MdiStatusBar_Ini("Convert", 8, ProgressBarStyle.Blocks)


        Db = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileDdf)

        Db.Open()

        ' Runs first so every later UPDATE and INSERT on Setting writes into a TEXT(80) column.
        Query = "ALTER TABLE [Setting] ALTER COLUMN [Value] TEXT(80)"
        cmdSetting = New OleDb.OleDbCommand(Query, Db)
        cmdSetting.ExecuteNonQuery()
        MdiStatusBar_Povecaj(1)

        cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='Type'", Db)
        RD = cmd.ExecuteReader
        RD.Read()
        TypeOM = RD.Item("Value")

        ' The device type must be known to MySMA.Devices; its memory type steers the steps below.
        TypeMemory = MySMA.Devices.Item(TypeOM).Memory

        MdiStatusBar_Povecaj(1)

        If TypeMemory = 1 Then MdiStatusBar_Povecaj(1)

        cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='Date'", Db)
        RD = cmd.ExecuteReader
        RD.Read()

        ' A Date value that is not already a date is read as four 4-character groups, characters
        ' 1-4, 5-8, 9-12 and 13-16, which Decode_DateTime_Memory rebuilds into a date.
        If IsDate(RD.Item("Value")) = False Then
            Query = "UPDATE Setting SET [Value] = ? WHERE Param='Date'"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.Parameters.AddWithValue("@Value", Decode_DateTime_Memory(Mid(RD.Item("Value"), 1, 4), Mid(RD.Item("Value"), 5, 4), Mid(RD.Item("Value"), 9, 4), Mid(RD.Item("Value"), 13, 4)))
            cmdSetting.ExecuteNonQuery()
        End If

        MdiStatusBar_Povecaj(1)

        If TypeMemory = 1 Then MdiStatusBar_Povecaj(1)


        ' Writing 2.0 is what lets OpenDataFile accept the copy.
        Query = "UPDATE Setting SET [Value] = '2.0' WHERE Param='Version'"
        cmdSetting = New OleDb.OleDbCommand(Query, Db)
        cmdSetting.ExecuteNonQuery()


        ' Each of these texts is re-coded in place; a key missing from the file is skipped.
        ConvertDDFtoDD2_TextValues(Db, "I_Type")
        ConvertDDFtoDD2_TextValues(Db, "S_Desc1")
        ConvertDDFtoDD2_TextValues(Db, "S_Desc2")
        ConvertDDFtoDD2_TextValues(Db, "S_Desc5")
        ConvertDDFtoDD2_TextValues(Db, "S_Currency")

        MdiStatusBar_Povecaj(1)

        If TypeMemory = 1 Then MdiStatusBar_Povecaj(1)

        ' Adds E_En1 to E_En4 from the old E_unit and E_stat pairs.
        ConvertDDFtoDD2_Energy(Db, TypeMemory)

        If TypeMemory = 2 Then


            ' Memory type 2 files also get their serial number re-coded and six output settings
            ' inserted with fixed values.
            ConvertDDFtoDD2_TextValues(Db, "I_SerNo")

            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_01','0009')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_02','0009')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_03','0009')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_04','0009')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_A','0000')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES ('I_Out_B','0000')"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.ExecuteNonQuery()
            MdiStatusBar_Povecaj(1)

            ' The quality table changes run only for device types whose QualityReportStyle is
            ' above zero.
            If MySMA.Devices.Item(TypeOM).QualityReportStyle > 0 Then

                ' New millisecond columns are filled with 0 for every existing row.
                Query = "ALTER TABLE [Q_Data] ADD [StartMili] INT"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()
                Query = "UPDATE Q_Data SET [StartMili] = '0'"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()

                Query = "ALTER TABLE [Q_Data] ADD [EndMili] INT"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()
                Query = "UPDATE Q_Data SET [EndMili] = '0'"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()

                Query = "ALTER TABLE [Q_Data] ADD [Flag] BIT"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()
                MdiStatusBar_Povecaj(1)

                ' End is updated before T_Stamp because it adds the old T_Stamp; e.g. T_Stamp 10,
                ' Start 2, End 5 gives End 15, then T_Stamp 12.
                Query = "UPDATE Q_Data SET [End] = [T_Stamp] + [End]"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()

                Query = "UPDATE Q_Data SET [T_Stamp] = [T_Stamp] + [Start]"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()

                ' The index goes first because Jet refuses to drop a column that is still part of
                ' an index.
                Query = "DROP INDEX [Index1] ON [Q_Data]"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()

                Query = "ALTER TABLE [Q_Data] DROP COLUMN [Start]"
                cmdSetting = New OleDb.OleDbCommand(Query, Db)
                cmdSetting.ExecuteNonQuery()
                MdiStatusBar_Povecaj(1)

                cmd = New OleDb.OleDbCommand("SELECT * FROM Q_Report WHERE Parameter=70", Db)
                RD = cmd.ExecuteReader

                MdiStatusBar_Povecaj(1)

                ' When code 70 exists in Q_Report, codes 70 and 71 move up by one in both tables;
                ' 71 becomes 72 before 70 becomes 71, so the two groups never merge.
                If RD.HasRows = True Then
                    Query = "UPDATE Q_Report SET [Parameter] = 72 WHERE Parameter=71"
                    cmdSetting = New OleDb.OleDbCommand(Query, Db)
                    cmdSetting.ExecuteNonQuery()

                    Query = "UPDATE Q_Report SET [Parameter] = 71 WHERE Parameter=70"
                    cmdSetting = New OleDb.OleDbCommand(Query, Db)
                    cmdSetting.ExecuteNonQuery()

                    Query = "UPDATE Q_Data SET [Code] = 72 WHERE Code=71"
                    cmdSetting = New OleDb.OleDbCommand(Query, Db)
                    cmdSetting.ExecuteNonQuery()

                    Query = "UPDATE Q_Data SET [Code] = 71 WHERE Code=70"
                    cmdSetting = New OleDb.OleDbCommand(Query, Db)
                    cmdSetting.ExecuteNonQuery()

                End If

            Else
                MdiStatusBar_Povecaj(3)
            End If


        Else
            MdiStatusBar_Povecaj(1)
        End If

        Db.Close()
        Db.Dispose()
        Db = Nothing

        ' The caller receives the converted copy's path by reference.
        FileName = FileDdf

        MdiStatusBar_Hide()

        Return True
Err_Renamed:
        ' Closes the connection if it was created, so the copy is not left open in Jet.
        If Db IsNot Nothing Then Db.Close()
        MdiStatusBar_Hide()
        MsgNapakaFileConvert(Err.Number, Err.Description, Err.Source)

        Return False
    End Function

    ''' <summary>
    ''' Builds E_En1 to E_En4 from E_unit0 to E_unit3 and E_stat0 to E_stat3. E_unit 0, 1, 2, 3 maps
    ''' to Energy 1, 3, 2, 16; the state is then remapped for that energy. E.g. E_unit 2 with E_stat
    ''' 1 gives Energy 2 and State 12; memory type 1 then stores State 140 alone, and other types
    ''' store Energy and State coded together.
    ''' </summary>
    Public Sub ConvertDDFtoDD2_Energy(ByVal Db As OleDb.OleDbConnection, ByVal MemoryType As Byte)

        Dim Query As String
        Dim cmd As OleDb.OleDbCommand
        Dim RD As OleDb.OleDbDataReader
        Dim cmdSetting As OleDb.OleDbCommand

        For I As Byte = 0 To 3
            ' Without an E_unit row, Energy stays 1 and State 0, and a row is still inserted with
            ' those values.
            Dim Energy As Byte = 1
            Dim State As Short = 0
            Dim Px As String = ""

            cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='E_unit" & I & "'", Db)
            RD = cmd.ExecuteReader()

            If RD.HasRows = True Then

                RD.Read()
                ' Values other than 0 to 3 leave Energy at 1.
                Select Case RD("Value")
                    Case 0
                        Energy = 1
                    Case 1
                        Energy = 3
                    Case 2
                        Energy = 2
                    Case 3
                        Energy = 16

                End Select

                cmd = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param='E_stat" & I & "'", Db)
                RD = cmd.ExecuteReader()
                If RD.HasRows = True Then
                    RD.Read()
                    State = CShort(RD("Value"))

                    ' Energy 3 keeps the raw state; for Energy 16 the state picks the energy, e.g.
                    ' state 2 gives 15.
                    Select Case Energy
                        Case 1
                            If State = 0 Then State = 9
                            If State = 1 Then State = 6
                        Case 2
                            If State = 0 Then State = 3
                            If State = 1 Then State = 12
                        Case 16
                            Energy = State + 13

                    End Select

                End If

            End If


            ' Memory type 1 stores only the state, with 128 added for Energy 2; other types
            ' concatenate energy and state, each coded to width 4.
            If MemoryType = 1 Then
                If Energy = 2 Then State = CShort(State + 128)

                Px = CodeHex(State, 4, "")
            Else
                Px = CodeHex(Energy, 4, "") & CodeHex(State, 4, "")
            End If


            Query = "INSERT INTO [Setting] ([Param],[Value]) VALUES (?, ?)"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.Parameters.AddWithValue("@Param", "E_En" & (I + 1))
            cmdSetting.Parameters.AddWithValue("@Value", Px)
            cmdSetting.ExecuteNonQuery()

        Next

    End Sub

    ''' <summary>
    ''' Re-codes one Setting value through DecodeSettMeas.CodeHex in Str mode and writes it back
    ''' under the same key; a missing key or an empty result leaves the row unchanged.
    ''' </summary>
    Public Sub ConvertDDFtoDD2_TextValues(ByVal Db As OleDb.OleDbConnection, ByVal Key As String)

        Dim cmdSetting As OleDb.OleDbCommand
        Dim Query As String
        Dim Px As String
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param=?", Db)
        cmd.Parameters.AddWithValue("@Param", Key)
        Dim RD As OleDb.OleDbDataReader = cmd.ExecuteReader()

        RD.Read()

        If RD.HasRows = False Then Exit Sub

        ' Concatenating "" turns a DBNull value into an empty string before coding.
        Px = DecodeSettMeas.CodeHex(RD.Item("Value") & "", 0, "Str")
        If Px <> "" Then

            Query = "UPDATE Setting SET [Value] = ? WHERE Param=?"
            cmdSetting = New OleDb.OleDbCommand(Query, Db)
            cmdSetting.Parameters.AddWithValue("@Value", Px)
            cmdSetting.Parameters.AddWithValue("@Param", Key)
            cmdSetting.ExecuteNonQuery()
        End If

    End Sub

    ''' <summary>
    ''' Opens a file with its program. Mono's shell start on Linux gives up before it hands a
    ''' document to xdg-open, so xdg-open is started there, on the path with "/".
    ''' </summary>
    Public Sub OpenFile(ByVal FileName As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Quoted so a path with spaces reaches xdg-open as one argument.
            Process.Start("xdg-open", """" & FileName.Replace("\", "/") & """")
        Else
            Process.Start(FileName)
        End If
    End Sub

    ''' <summary>
    ''' Returns the Section/Key value from an INI file, or an empty string when the key name is
    ''' empty, the key is missing or its value is empty; a value longer than the buffer comes back
    ''' truncated.
    ''' </summary>
    Public Function ReadIniFile(ByVal FileName As String, ByVal SectionName As String, ByVal KeyName As String) As String

        Dim Value As String
        Dim strWert As String = Space(1024)
        Dim lonWert As Integer = strWert.Length
        Dim lonCharCount As Integer


        If KeyName <> "" Then

            Value = ""

            ' The default is empty, so a missing key returns a count of 0; the path is trimmed of
            ' surrounding spaces first.
            lonCharCount = GetPrivateProfileString(SectionName, KeyName, Value, strWert, lonWert, LTrim(RTrim(FileName)))

            If lonCharCount > 0 Then
                ' The count excludes the terminating null, so the substring is the exact value.
                Return strWert.Substring(0, lonCharCount)
            End If

        End If

        Return ""

    End Function

    Public Sub WriteIniFile(ByVal FileName As String, ByVal SectionName As String, ByVal KeyName As String, ByVal Value As String)
        WritePrivateProfileString(SectionName, KeyName, Value, FileName)
    End Sub

    ''' <summary>
    ''' Moves FileName to the top of the recent-files menu and keeps at most five entries. The list
    ''' is rebuilt from the mnuFile* items that have text, keyed by the full path in each Tag. Any
    ''' failure, such as a duplicate key, is caught and drops the whole update silently.
    ''' </summary>
    Public Sub LastFilesAdd(ByVal FileName As String)

        Dim LastFiles As New Collection
        Dim cn As Byte

        If FileName = "" Then Exit Sub

        Try
            For Each ctrl In MDIForm1.FileMenu.DropDownItems
                If ctrl.Name Like "mnuFile*" And ctrl.Text <> "" Then
                    ' Collection keys ignore case, so paths that differ only in case count as one
                    ' entry.
                    LastFiles.Add(New ComboItem(ctrl.Tag, ctrl.Text), ctrl.Tag)
                End If
            Next

            If LastFiles.Contains(FileName) = True Then LastFiles.Remove(FileName)
            ' Inserted before position 1, with its display text shortened to 40 characters by
            ' DatotekaKratkoIme.
            LastFiles.Add(New ComboItem(FileName, DatotekaKratkoIme(FileName, 40)), FileName, 1)
            ' At most one entry was added, so removing item 6 drops only the oldest.
            If LastFiles.Count > 5 Then LastFiles.Remove(6)

            For Each ctrl In MDIForm1.FileMenu.DropDownItems
                If ctrl.Name Like "mnuFile*" Then
                    ' The last character of the item name is its 1-based slot, e.g. mnuFile3 shows
                    ' the third entry; slots beyond the count keep their previous state.
                    cn = Right(ctrl.Name, 1)
                    If cn <= LastFiles.Count Then
                        ctrl.Text = LastFiles.Item(cn).ToString
                        ctrl.Tag = LastFiles.Item(cn).Key
                        ctrl.Visible = True
                    End If
                End If
            Next

            If LastFiles.Count > 0 Then MDIForm1.SeparatorLastFiles.Visible = True

        Catch

        End Try


    End Sub

    ''' <summary>
    ''' An empty or missing path counts as writable, so new save targets pass.
    ''' </summary>
    Public Function IsFileReadOnly(ByVal FileName As String) As Boolean
        Dim Attributes As System.IO.FileAttributes

        If FileName = "" Then Return False
        If IO.File.Exists(FileName) = False Then Return False

        Attributes = IO.File.GetAttributes(FileName)
        ' A non-zero flag converts to True in this If.
        If (Attributes And IO.FileAttributes.ReadOnly) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' A missing file is ignored; a locked file makes Delete throw to the caller's handler.
    ''' </summary>
    Public Sub DeleteFile(ByVal FileName As String)
        If IO.File.Exists(FileName) = True Then IO.File.Delete(FileName)
    End Sub

    ''' <summary>
    ''' Creation errors are swallowed, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub CreateDirectory(ByVal Path As String)

        If IO.Directory.Exists(Path) = True Then Exit Sub

        Try
            System.IO.Directory.CreateDirectory(Path)
        Catch ex As Exception

        End Try

    End Sub

End Module
