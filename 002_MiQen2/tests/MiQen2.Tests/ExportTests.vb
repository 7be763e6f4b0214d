Imports System.Data.SqlClient
Imports System.Reflection
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' File › Export as MDIForm1.mnuExport_Click runs it on a .dd2: frmExport opens, the
''' type is chosen and its Export button pressed, then Datoteka.ExportAnalyzes writes the file.
''' </summary>
Public Class ExportTests

    ''' <summary>Opens the test .dd2 and runs File › Export; Work runs in the dialog once it shows and must close it.</summary>
    Private Shared Sub InExportDialog(ByVal Work As Action(Of frmExport))
        ShowMainForm()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Export.dd2"))))
        Dim Dialog = MiQen2.My.MyProject.Forms.frmExport
        Dim Act As EventHandler = Sub()
                                      If Dialog.Visible Then Dialog.BeginInvoke(Sub() Work(Dialog))
                                  End Sub
        AddHandler Dialog.VisibleChanged, Act
        Try
            GetType(MDIForm1).GetMethod("mnuExport_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MiQen2.My.MyProject.Forms.MDIForm1, {Nothing, EventArgs.Empty})
        Finally
            RemoveHandler Dialog.VisibleChanged, Act
        End Try
    End Sub

    ''' <summary>Exports the test .dd2 through the dialog; Pick sets the dialog up before Export.</summary>
    Friend Shared Sub ExportFromDialog(ByVal Type As FileType, ByVal Pick As Action(Of frmExport))
        Dim Failure As Exception = Nothing
        InExportDialog(Sub(Dialog)
                           Try
                               Dialog.cmbTemplate.SelectedItem = Dialog.cmbTemplate.Items.Cast(Of ComboItem).Single(Function(i) i.Key = Type)
                               Dialog.chkOpenFile.Checked = False
                               Pick(Dialog)
                               If Type <> FileType.NortaVio Then IO.File.Delete(Dialog.txtPath.Tag & "\" & Dialog.txtFileName.Text)
                               Dialog.btnExport.PerformClick()
                           Catch ex As Exception
                               Failure = ex
                               Dialog.DialogResult = DialogResult.Cancel
                           End Try
                       End Sub)
        If Failure IsNot Nothing Then Throw New Exception("in the dialog", Failure)
    End Sub

    Private Shared Sub Uncheck(ByVal Dialog As frmExport, ParamArray Parts() As String)
        For Each Item As ListViewItem In Dialog.lstPart.Items
            If Parts.Contains(CStr(Item.Tag)) Then Item.Checked = False
        Next
    End Sub

    ''' <summary>The text of each sheet's rows, by sheet name.</summary>
    Private Shared Function Sheets(ByVal FileName As String) As Dictionary(Of String, List(Of String()))
        Dim Result As New Dictionary(Of String, List(Of String()))
        Using Doc = SpreadsheetDocument.Open(FileName, False)
            For Each Sheet As Sheet In Doc.WorkbookPart.Workbook.Descendants(Of Sheet)()
                Dim Part = CType(Doc.WorkbookPart.GetPartById(Sheet.Id), WorksheetPart)
                Result(Sheet.Name) = Part.Worksheet.Descendants(Of Row)().Select(Function(r) r.Elements(Of Cell)().Select(Function(c) c.CellValue.Text).ToArray()).ToList()
            Next
        End Using
        Return Result
    End Function

    <Fact>
    Public Sub TwoPartsExportToExcelSheetsHoldingTheirRecords()
        ExportFromDialog(FileType.Excel, Sub(Dialog) Uncheck(Dialog, "6", "8"))

        Dim Book = Sheets(MyAnalyzes.InfoExport.FileName)
        Assert.Equal({MyAnalyzes.Parts("1").Text, MyAnalyzes.Parts("5").Text}, Book.Keys)
        Dim Recorder = Book(MyAnalyzes.Parts("1").Text)
        ' Two header rows, then one row a record: time, U1, U2, U3, f.
        Assert.Equal(2 + 96, Recorder.Count)
        Assert.Equal(5, Recorder(2).Length)
        Assert.Equal(230.0, Double.Parse(Recorder(2)(1), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(49.905, Double.Parse(Recorder(97)(4), Globalization.CultureInfo.InvariantCulture))
        ' All data: alarm 1 of February, alarm 2 and the supply interruption of March.
        Assert.Equal(1 + 3, Book(MyAnalyzes.Parts("5").Text).Count)
    End Sub

    ''' <summary>
    ''' A From date pushed by a key past the data's range (Mono's picker throws where Windows' refuses):
    ''' the dialog and the program go on with the date unchanged, and Close writes no file.
    ''' </summary>
    <Fact>
    Public Sub AFromDatePushedPastItsRangeStaysAndNothingIsWritten()
        Dim Files As String() = Nothing, Shown As Date, Open As Boolean
        InExportDialog(Sub(Dialog)
                           ' The file of an earlier export, and the one this dialog names.
                           Files = {DataFileTests.TempFile("Earlier.xlsx"), Dialog.txtPath.Tag & "\" & Dialog.txtFileName.Text}
                           MyAnalyzes.InfoExport.FileName = Files(0)
                           Array.ForEach(Files, AddressOf IO.File.Delete)
                           Dialog.optFilter.Checked = True
                           ' Right selects the month, Up moves it past the range: keys queued as Mono
                           ' queues them from the X server.
                           Dim Post = GetType(DateTimePicker).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).First(Function(m) m.Name = "PostMessage" And m.GetParameters().Length = 4)
                           For Each Key In {Keys.Right, Keys.Up}
                               Post.Invoke(Nothing, {Dialog.cmbDateFrom.Handle, [Enum].ToObject(Post.GetParameters()(1).ParameterType, &H100), New IntPtr(Key), IntPtr.Zero})
                           Next
                           Dialog.BeginInvoke(Sub()
                                                  Shown = Dialog.cmbDateFrom.Value
                                                  Open = Dialog.Visible And MiQen2.My.MyProject.Forms.MDIForm1.Visible
                                                  Dialog.Cancel_Button.PerformClick()
                                              End Sub)
                       End Sub)

        Assert.True(Open)
        Assert.Equal(MiQen2.My.MyProject.Forms.frmExport.cmbDateFrom.MinDate, Shown)
        Assert.False(Files.Any(AddressOf IO.File.Exists))
    End Sub

    <Fact>
    Public Sub ChosenPartsAndDatesExportToADataFileThatOpens()
        ExportFromDialog(FileType.DD2, Sub(Dialog)
                                           Uncheck(Dialog, "5")
                                           Dialog.optFilter.Checked = True
                                           Dialog.cmbDateFrom.Value = #3/2/2024#
                                           Dialog.cmbDateTo.Value = #3/3/2024#
                                           Dialog.chkOpenFile.Checked = True
                                       End Sub)

        Assert.EndsWith("Export(1).dd2", MyAnalyzes.FileName)
        Assert.Equal(48, MyAnalyzes.Parts("1").ReportInfo.RecordCount)
        Assert.Equal(#3/2/2024#, CDate(MyAnalyzes.Parts("1").ReportInfo.FirstDate))
        Assert.Equal(0, MyAnalyzes.Parts("5").ReportInfo.RecordCount)
    End Sub

    ''' <summary>
    ''' The zone picked in the dialog converts the records to UTC: 1 March 00:00 in Ljubljana is 23:00 UTC;
    ''' recorder and alarm parts land in the result and alarm tables once.
    ''' </summary>
    <Fact>
    Public Sub NortaVioTakesTheRecordsInThePickedTimeZone()
        Dim Port As Integer = FreePort()
        Dim DbFile As String = DataFileTests.TempFile("NortaVioDialog.sqlite3")
        IO.File.Delete(DbFile)
        Dim Server As Process = StartStandIn("stubs/sqlserver/tds_server.py --port " & Port & " --db " & DbFile, Port)
        Try
            With MyOptions.NortaVio
                .DataSource = "127.0.0.1," & Port : .UserID = "sa" : .Password = "pw" : .InitialCatalog = "NortaVio"
            End With
            Using Db As New SqlConnection("Data Source=127.0.0.1," & Port & ";User ID=sa;Password=pw;Initial Catalog=NortaVio")
                Db.Open()
                Call New SqlCommand("INSERT INTO DeviceTypes (DeviceTypeIdentifier, DeviceTypeDescription, IsDefault) VALUES ('MX350', 'MX350', 0);" &
                                    "INSERT INTO Devices (Name, Identification, Type, SerialNo, DataUploadAllowed) VALUES ('00012345', '00012345', scope_identity(), '00012345', 1);" &
                                    "INSERT INTO LocationDevices (LocationId, DeviceId) VALUES (1, scope_identity())", Db).ExecuteNonQuery()

                ' A second export merges into the rows of the first.
                Dim Counts As New List(Of Integer)
                For Each Round In {1, 2}
                    Assert.EndsWith("successfully.", AnswerMessageBox(Sub() ExportFromDialog(FileType.NortaVio, Sub(Dialog) Dialog.cmbTimeZone.SelectedItem = "Europe/Ljubljana")))
                    Counts.AddRange({CInt(New SqlCommand("SELECT COUNT(*) FROM Results", Db).ExecuteScalar()), CInt(New SqlCommand("SELECT COUNT(*) FROM Alarms", Db).ExecuteScalar())})
                Next

                Assert.True(Counts(0) > 0 And Counts(1) > 0)
                Assert.Equal(Counts.Take(2), Counts.Skip(2))
                Assert.Equal(#2/29/2024 11:00:00 PM#, CDate(New SqlCommand("SELECT MIN(Timestamp) FROM Results", Db).ExecuteScalar()))
            End Using
        Finally
            Server.Kill()
        End Try
    End Sub
End Class
