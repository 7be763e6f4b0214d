' Writes the checked parts of a clsMemory object to an Excel workbook, a DD2 database file, a
' PQDIF file or a NortaVio SQL Server database. The constructor sizes the MDI status bar. For
' every target but DD2 it runs GetInfo, which counts rows and loads the alarm and quality tables
' into fields that ExportExcel and ExportNortaVio later reuse. Export then picks the writer by
' InfoExport.FileType and may open the result. Writers pass errors back to the caller from their
' On Error handlers, and ExportNortaVio also reports refused connections and imports through
' message boxes.
Imports System.ComponentModel
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Packaging

Public Class objDataExport
#Region "Definicija nivo prostora"
    'PRIVATE
    Private sqlconnbuilder As SqlClient.SqlConnectionStringBuilder
    Private MainMemoObj As clsMemory
    Private DataTableAlarms As DataTable
    Private DataTableQuality As DataTable
    Private ExcelDoc As SpreadsheetDocument
    Private OpenExportedFile As Boolean
    ''' <summary>
    ''' Holds the last NortaVio NewMessage text, which is passed to each error message box.
    ''' </summary>
    Private ErrorDescription As String = ""
    ''' <summary>
    ''' Column count of the recorder table minus one, used to turn NortaVio bulk-copy notifications
    ''' into progress steps.
    ''' </summary>
    Private DataTableColumns As Byte
    ''' <summary>
    ''' Progress bar total summed by GetInfo; ExportNortaVio also uses it to decide how progress is
    ''' reported.
    ''' </summary>
    Private TotalRows As Long = 0
#End Region
#Region "Inicializacija objekta"
    Public Sub New(ByVal MyMainMemoObj As clsMemory, ByVal NewOpenExportedFile As Boolean)
        MainMemoObj = MyMainMemoObj
        OpenExportedFile = NewOpenExportedFile
        ' DD2 progress is counted per part instead of per row: one step after the connection opens
        ' and one per part, hence Parts.Count + 1.
        If MainMemoObj.InfoExport.FileType <> FileType.DD2 Then
            GetInfo()
        Else
            Obrazec.MdiStatusBar_Ini("Export", MainMemoObj.Parts.Count + 1, ProgressBarStyle.Blocks)
        End If
    End Sub
#End Region
#Region "Main"
    Private Sub GetInfo()
        Dim ZeroValues As Boolean = False
        Dim TotalRowsParts As Long
        ' Only the NortaVio target asks for zero values in the alarm and quality tables.
        If MainMemoObj.InfoExport.FileType = FileType.NortaVio Then ZeroValues = True

        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MainMemoObj.Parts
            TotalRowsParts = 0
            If Not Part.Value.CheckedForExport Then Continue For 'Fast jump to the next premeter if there is no data for export
            Select Case MainMemoObj.InfoExport.FileType
                Case FileType.Excel, FileType.PQDif, FileType.NortaVio
                    Select Case Part.Value.PartType
                        Case eMemoryPartType.Recorder, 3   'Archive or Quality
                            TotalRowsParts = Part.Value.ReportInfo.GetRecordsCount(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate)
                            If MainMemoObj.InfoExport.FileType = FileType.PQDif Then
                                TotalRows += TotalRowsParts
                            Else
                                ' Archive and quality records count twice for Excel and NortaVio
                                ' and once for PQDIF. For example, 300 records add 600 steps for
                                ' Excel.
                                TotalRows += TotalRowsParts * 2
                            End If
                        Case eMemoryPartType.Alarm
                            ' The alarm and quality tables are read only here and kept in fields.
                            ' ExportExcel and ExportNortaVio reuse them, so GetInfo must run first.
                            ' Adding one day to EndDate makes the whole end day part of the range.
                            DataTableAlarms = Part.Value.GetDataTable(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), False, ZeroValues)
                            TotalRows += DataTableAlarms.Rows.Count
                        Case eMemoryPartType.Quality
                            DataTableQuality = Part.Value.GetDataTable(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), False, ZeroValues)
                            TotalRows += DataTableQuality.Rows.Count
                    End Select
                Case FileType.DD2
                    TotalRows += TotalRowsParts
            End Select
        Next
        ' The added step keeps the bar maximum at least 1 even when no rows were counted.
        Obrazec.MdiStatusBar_Ini("Export", TotalRows + 1, ProgressBarStyle.Blocks)
    End Sub

    Public Sub Export()
        Select Case MainMemoObj.InfoExport.FileType
            Case FileType.Excel
                ExportExcel()
                If OpenExportedFile Then OpenFile(MainMemoObj.InfoExport.FileName)
            Case FileType.DD2
                ExportDD2()
                ' A DD2 result is opened inside the application through Datoteka.OpenDataFile,
                ' while Excel and PQDIF files go to OpenFile.
                If OpenExportedFile Then Datoteka.OpenDataFile(MainMemoObj.InfoExport.FileName)
            Case FileType.PQDif
                ExportPQdif_Binary()
                If OpenExportedFile Then OpenFile(MainMemoObj.InfoExport.FileName)
            Case FileType.NortaVio
                ' NortaVio writes to a database, so there is no file to open; the result is
                ' reported by message instead.
                ExportNortaVio()
        End Select
    End Sub
#End Region
#Region "Export Excel"
    Private Sub ExportExcel()
        On Error GoTo ErrorHandler
        ' The workbook is created at the target path first; each checked part then becomes one
        ' sheet.
        ExcelDoc = Excel.CreateWorkbook(MainMemoObj.InfoExport.FileName)
        ' A missing workbook raises the current Err.Number, which the handler passes on.
        If ExcelDoc Is Nothing Then Error Err.Number

        AddBasicStyles(ExcelDoc)

        Dim PartDataTable As DataTable

        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MainMemoObj.Parts
            If Not Part.Value.CheckedForExport Then Continue For 'Fast jump to the next premeter if there is no data for export
            PartDataTable = Nothing
            Select Case Part.Value.PartType
                Case eMemoryPartType.Alarm
                    PartDataTable = DataTableAlarms
                Case eMemoryPartType.Quality
                    PartDataTable = DataTableQuality
                Case Else
                    PartDataTable = Part.Value.GetDataTable(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), True, False)
            End Select
            AddExcelPage(Part.Value.Text, PartDataTable, Part.Value.PartType)
            ' Clearing frees the rows once the sheet is written; it also empties the shared alarm
            ' and quality tables, so a second Export on this object would write them without rows.
            PartDataTable.Rows.Clear()
        Next
        ExcelDoc.Close()
        Exit Sub
ErrorHandler:
        ' The workbook is closed before the error goes back to the caller.
        ExcelDoc.Close()
        Error Err.Number
    End Sub

    Private Sub AddExcelPage(ByVal SheetName As String, ByVal PartDataTable As DataTable, ByVal PartType As Byte)
        ' AddWorkSheet appends a new worksheet part, and the end of this method fills the last
        ' part, so the two must stay in step.
        If AddWorkSheet(ExcelDoc, SheetName) = False Then Error Err.Number
        Dim ExcelColumnIndex As Integer
        Dim excelRow As Row
        Dim DataColumn As DataColumn
        Dim dataTableRow As DataRow
        Dim row1, row2 As Row

        Dim colHead, colUnits As String
        Dim HeaderRows As Byte = 1
        ' Only Recorder parts get a second header row holding the full column caption.
        If PartType = eMemoryPartType.Recorder Then
            HeaderRows = 2
        End If

        Dim ExcelRowIndex As Integer
        Dim sdt As New SheetData()
        Dim ws As Worksheet = New Worksheet()

        row1 = New Row()
        row1.RowIndex = 1

        row2 = New Row()
        row2.RowIndex = 2

        ExcelColumnIndex = 1
        For Each DataColumn In PartDataTable.Columns
            colUnits = DataColumn.Caption
            ' The caption is passed to IzlusciNiz with a line-feed separator and index 1 to get
            ' the text for the first header row.
            colHead = IzlusciNiz("" & vbLf & "", colUnits, 1)
            AddColumn(ws, ExcelColumnIndex)
            SetCellValue(row1, ExcelColumnIndex, colHead, CellValues.String)
            If HeaderRows = 2 Then
                SetCellValue(row2, ExcelColumnIndex, colUnits, CellValues.String)
            End If
            ' The width is read from the ColumnWidth extended property of each data table column.
            SetColumnWidth(ws, ExcelColumnIndex, CInt(DataColumn.ExtendedProperties("ColumnWidth")))
            ExcelColumnIndex += 1
        Next
        sdt.Append(row1)
        If HeaderRows = 2 Then sdt.Append(row2)

        ' Data starts on row 2, or on row 3 below a two-row Recorder header.
        ExcelRowIndex = HeaderRows + 1

        If PartDataTable.Rows.Count > 0 Then
            For Each dataTableRow In PartDataTable.Rows
                ExcelColumnIndex = 1
                excelRow = New Row()
                excelRow.RowIndex = ExcelRowIndex
                For Each DataColumn In PartDataTable.Columns
                    Select Case DataColumn.DataType
                        ' Only Double and Single columns become numeric cells; every other type,
                        ' dates included, is written as text from ToString.
                        Case Type.GetType("System.Double"), Type.GetType("System.Single")
                            SetCellValue(excelRow, ExcelColumnIndex, dataTableRow(DataColumn.ColumnName).ToString, CellValues.Number)
                        Case Else
                            SetCellValue(excelRow, ExcelColumnIndex, dataTableRow(DataColumn.ColumnName).ToString, CellValues.String)
                    End Select

                    ExcelColumnIndex += 1
                Next
                sdt.Append(excelRow)
                ExcelRowIndex += 1
                ' Progress advances by 100 when the index is a multiple of 100: at 200, 200/100 is
                ' 2.0 and 200\100 is 2, so the test passes, while 250 gives 2.5 against 2.
                If ExcelRowIndex / 100 = ExcelRowIndex \ 100 Then Obrazec.MdiStatusBar_Povecaj(100)
            Next
        End If

        ws.Append(sdt)

        ' The built worksheet replaces the one in the part AddWorkSheet just added, found as the
        ' last part.
        ExcelDoc.WorkbookPart.WorksheetParts.Last.Worksheet = ws
        ExcelDoc.WorkbookPart.WorksheetParts.Last.Worksheet.Save()
        ExcelDoc.WorkbookPart.WorksheetParts.Last.Worksheet.Save()
    End Sub
#End Region
#Region "Export DD2"
    Private Sub ExportDD2()
        On Error GoTo ErrorHandler
        ' A False from CreateDatabase ends the export with no error and no rows copied.
        If CreateDatabase(MainMemoObj.TypeOM, MainMemoObj.InfoExport.FileName, True, False, Nothing) = False Then Exit Sub
        Dim myConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MainMemoObj.InfoExport.FileName)
        myConn.Open()
        ' First of the Parts.Count + 1 steps set up in the constructor.
        Obrazec.MdiStatusBar_Povecaj(1)

        ' Part type 0 selects the unfiltered copy in AddDD2Table, so the whole Setting table is
        ' taken.
        AddDD2Table(myConn, 0, "Setting", Nothing, Nothing, True)
        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MainMemoObj.Parts
            ' Every part's table is created, so the file has the full table set; only checked
            ' parts receive rows.
            Part.Value.CreateDatabaseTable(myConn)
            If Part.Value.CheckedForExport Then
                AddDD2Table(myConn, Part.Value.PartType, Part.Value.TableName, MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), Part.Value.CheckedForExport)
            End If
            Obrazec.MdiStatusBar_Povecaj(1)
        Next

        myConn.Close()
        myConn.Dispose()
        Exit Sub

ErrorHandler:
        myConn.Close()
        myConn.Dispose()
        Error Err.Number
    End Sub

    Private Sub AddDD2Table(ByVal Db As OleDb.OleDbConnection, ByVal PartType As Byte, ByVal TableName As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal ExportData As Boolean)
        ' For part type 3 the start moves back by seven days per Q_Period value; with a value of 2
        ' the range begins 14 days before StartDate.
        If PartType = 3 Then
            StartDate = StartDate.AddDays(-7 * MainMemoObj.MemorySett.Settings("Q_Period").Reg(1).New_ValueDec)
        End If
        Dim StartDateString As String = Date2SQL(StartDate)
        Dim EndDateString As String = Date2SQL(EndDate)
        ' Single quotes are doubled so a path containing a quote stays inside the SQL string
        ' literal.
        Dim SourceFileName As String = Replace(MainMemoObj.FileName, "'", "''")
        ' The range is half-open, and callers pass EndDate plus one day, so every record of the
        ' end day is copied and none of the next day.
        Dim SQLstring As String = "INSERT INTO " & TableName & " SELECT * FROM " & TableName & " IN '" & SourceFileName & "' WHERE T_Stamp >= " & StartDateString & " AND T_Stamp < " & EndDateString
        ' Part type 0 drops the WHERE clause and copies the whole source table.
        If PartType = 0 Then SQLstring = "INSERT INTO " & TableName & " SELECT * FROM " & TableName & " IN '" & SourceFileName & "'"
        Dim Command As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLstring, Db)
        Command.ExecuteNonQuery()
        Command.Dispose()
    End Sub
#End Region
#Region "NortaVio"
    Private Sub ExportNortaVio()
        On Error GoTo ErrorHandler
        ErrorDescription = ""
        ' All four connection options must be filled; if any is empty the connection error is
        ' shown and nothing is sent.
        If MyOptions.NortaVio.DataSource = "" Or MyOptions.NortaVio.UserID = "" Or MyOptions.NortaVio.Password = "" Or MyOptions.NortaVio.InitialCatalog = "" Then
            Errors.MsgNapakaNortaVio_Connection(ErrorDescription)
            Exit Sub
        End If
        Dim sqlconnbuilder As New Data.SqlClient.SqlConnectionStringBuilder
        sqlconnbuilder.DataSource = MyOptions.NortaVio.DataSource
        sqlconnbuilder.UserID = MyOptions.NortaVio.UserID
        sqlconnbuilder.Password = MyOptions.NortaVio.Password
        sqlconnbuilder.InitialCatalog = MyOptions.NortaVio.InitialCatalog
        sqlconnbuilder.ApplicationName = MyApp.Name
        Dim NortaVioDb As New NortaVio.DbHelper(sqlconnbuilder)
        ' NewMessage keeps ErrorDescription current for the messages shown on failure;
        ' DbRowsInserted drives the progress bar during imports.
        AddHandler NortaVioDb.NewMessage, AddressOf NortaVioDescription
        AddHandler NortaVioDb.DbRowsInserted, AddressOf NortaVioUpdateProgressBar

        If Not NortaVioDb.TestDbConnect() Then
            Errors.MsgNapakaNortaVio_Connection(ErrorDescription)
            Exit Sub
        End If

        Dim ImportSettings As New NortaVio.ImportSetting
        ImportSettings.DeviceSerialNumber = MyAnalyzes.MemorySett.Settings("I_SerNo").Text
        ImportSettings.DeviceType = MyAnalyzes.TypeOM
        ImportSettings.DeviceTimeZone = MyAnalyzes.InfoExport.TimeZone

        ' Below 500 rows the whole total is added at once; larger exports advance the bar through
        ' the DbRowsInserted handler.
        If TotalRows < 500 Then Obrazec.MdiStatusBar_Povecaj(TotalRows)

        Dim DataTable As DataTable
        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MainMemoObj.Parts
            If Not Part.Value.CheckedForExport Then Continue For
            DataTable = Nothing
            Select Case Part.Value.PartType
                Case eMemoryPartType.Recorder
                    DataTable = Part.Value.GetDataTable(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), True, True)
                    ' Stored before the import so NortaVioUpdateProgressBar can use it while rows
                    ' are copied.
                    DataTableColumns = DataTable.Columns.Count - 1

                    If DataTable.Rows.Count > 0 Then
                        ' Interval is multiplied by 60, so an interval of 15 is sent as 900.
                        ImportSettings.RecorderStorageInterval = Part.Value.Interval * 60
                        ' The first non-zero response ends the whole export. NortaVioAcknowledge
                        ' has already hidden the bar and shown any message.
                        If NortaVioAcknowledge(NortaVioDb.ImportMeasurementRecorder(ImportSettings, DataTable)) = False Then Exit Sub
                    End If
                Case eMemoryPartType.Alarm
                    DataTable = DataTableAlarms
                    ' The shared alarm table is renamed AlarmData before it is passed to
                    ' ImportAlarmRecorder.
                    DataTable.TableName = "AlarmData"
                    If DataTable.Rows.Count > 0 Then
                        ' A new dictionary per alarm part, keyed like Part.Value.Alarms, copies
                        ' each alarm's register fields.
                        ImportSettings.AlarmSettings = New Dictionary(Of Byte, NortaVio.AlarmSetting)
                        Dim NortaVioAlarm As NortaVio.AlarmSetting
                        For Each Alarm As KeyValuePair(Of Byte, objAlarm) In Part.Value.Alarms
                            NortaVioAlarm = New NortaVio.AlarmSetting
                            NortaVioAlarm.AlarmIdent = Alarm.Value.Reg.IdentNortaVio
                            NortaVioAlarm.AlarmUnit = Alarm.Value.Reg.Unit
                            NortaVioAlarm.Condition = Alarm.Value.Reg.Condition
                            NortaVioAlarm.ThermalFunction = Alarm.Value.Reg.TermalFunction
                            NortaVioAlarm.Limit = Alarm.Value.Reg.Limit
                            ImportSettings.AlarmSettings.Add(Alarm.Key, NortaVioAlarm)
                        Next

                        If NortaVioAcknowledge(NortaVioDb.ImportAlarmRecorder(ImportSettings, DataTable)) = False Then Exit Sub
                    End If
                Case 3
                    DataTable = Part.Value.GetDataTable(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), True, True)
                Case eMemoryPartType.Quality
                    DataTable = DataTableQuality
            End Select
            ' Clearing empties the shared alarm and quality tables as well as the freshly loaded
            ' ones.
            DataTable.Rows.Clear()
        Next

        ' Reached only when every import returned 0, so the success message follows a complete
        ' export.
        Obrazec.MdiStatusBar_Hide()
        Errors.MsgExportOK()
        Exit Sub
ErrorHandler:
        Error Err.Number
    End Sub

    Private Sub NortaVioDescription(ByVal infoMessage As String)
        ' Only the latest message is kept; each new one overwrites the previous.
        ErrorDescription = infoMessage
    End Sub

    Private Sub NortaVioUpdateProgressBar(ByVal sender As Object, ByVal args As SqlClient.SqlRowsCopiedEventArgs)
        ' NotifyAfter is divided by DataTableColumns with integer division; a NotifyAfter of 1000
        ' with 10 columns adds 100 steps per notification.
        Obrazec.MdiStatusBar_Povecaj(CType(sender, Data.SqlClient.SqlBulkCopy).NotifyAfter \ DataTableColumns)
    End Sub


    Private Function NortaVioAcknowledge(ByVal ResponseNo As Byte) As Boolean
        ' Any non-zero response hides the bar before its message, since the export stops there.
        If ResponseNo > 0 Then Obrazec.MdiStatusBar_Hide()
        Select Case ResponseNo
            ' For example, 2 hides the bar, shows the missing meter message and returns False,
            ' which makes ExportNortaVio stop.
            Case 0
                Return True
            Case 1
                Errors.MsgNapakaNortaVio_Connection(ErrorDescription) 'A connection error between MiQen and NortaVio
                Return False
            Case 2
                Errors.MsgNapakaNortaVio_NoPoint(ErrorDescription)   'Missing Meter
                Return False
            Case 3  'Data import in space replacement failed
                Errors.MsgNapakaExport1(ErrorDescription)
                Return False
            Case 4  'Data imported but entry in _CatImportedData not correct
                Return False
            ' Like code 4, any other value ends the export without a message.
            Case Else
                Return False
        End Select
    End Function
#End Region
#Region "Export PQDif"
    Private Sub ExportPQdif_Binary()
        On Error GoTo ErrorHandler
        ' The summary reads like "manufacturer type, description, location (serial label:
        ' serial)", with description and location left out when empty.
        Dim ObservationSummary As String = MySMA.Devices(MainMemoObj.TypeOM).Manufactor & " " & MainMemoObj.TypeOM
        If MainMemoObj.InfoPrint.Description <> "" Then ObservationSummary &= ", " & MainMemoObj.InfoPrint.Description
        If MainMemoObj.InfoPrint.Location <> "" Then ObservationSummary &= ", " & MainMemoObj.InfoPrint.Location
        ObservationSummary &= " (" & ResLang.GetString("Res13_frmDevices_SerNo") & ": " & MainMemoObj.InfoPrint.SerNo & ")"
        ' The exporter runs in this order: channel data, then observations, then one
        ' AddObservation per observation, then Save.
        Dim PQdifExp As New objPqdifExporter(MainMemoObj)
        PQdifExp.GetChannelsData()
        PQdifExp.GetObservations()
        For Each PqdifObs As KeyValuePair(Of String, objPqdifObservation) In PQdifExp.Observations
            PQdifExp.AddObservation(PqdifObs.Key, MyAnalyzes.TypeOM, MyAnalyzes.InfoPrint.SerNo, ObservationSummary)
        Next
        PQdifExp.Save()
        PQdifExp = Nothing
        Exit Sub
ErrorHandler:
        Error Err.Number
    End Sub
#End Region
End Class
