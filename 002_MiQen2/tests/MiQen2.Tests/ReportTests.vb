''' <summary>
''' The quality page's report: the instrument stand-in's memory read with all parts,
''' as OK in the memory dialog starts it, opens in the Analyses window; Datoteka.GeneratePqReport,
''' as the page's Create report button runs it, writes the PDF beside the data file and hands it to
''' xdg-open; the PDF read back with pdftotext (poppler-utils). Show events lists a report's events.
''' </summary>
Public Class ReportTests
    Private Shared Sub ReadAllParts()
        ShowMainForm()
        Dim Instrument As Process = StartInstrument()
        ReadMemoryInfo()
        MyFlash.FileName = DataFileTests.TempFile("Read" & Now.Ticks & ".dd2")
        MyFlash.ReadingTemplate = "Template2"
        MyFlash.ReadingStartDate = New objMemoryTemplate("Template2").StartDate
        For Each Part In MyFlash.Parts.Values
            Part.Checked = True
        Next
        AnswerMessageBox(Sub() RefreshCommunication("ReadMemoryFlash", False))
        Instrument.Kill()
    End Sub

    <Fact>
    Public Sub TheQualityReportOfAReadIsWrittenAsAPdf()
        ReadAllParts()
        Dim Opened As String = InstrumentTests.CatchXdgOpen()

        Datoteka.GeneratePqReport()

        Dim Pdf As String = InstrumentTests.WaitForText(Opened)
        Assert.StartsWith(IO.Path.GetDirectoryName(MyAnalyzes.FileName), Pdf)
        Dim ToText = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Text As String = ToText.StandardOutput.ReadToEnd()
        Assert.Contains("00012345", Text)
        Assert.Contains(MyAnalyzes.QualityParams("75").Text, Text)
        Assert.Contains("EN 50160", Text)
    End Sub

    ''' <summary>
    ''' Show events: the Details link of the Voltage row, clicked in the report that ends
    ''' today (its week holds the stand-in's dips of 5 to 1 days ago), lists the six dips: phase
    ''' 1 first, -10 % each, in columns wide enough for their text.
    ''' </summary>
    <Fact>
    Public Sub ShowEventsListsTheDipsOfTheReport()
        ReadAllParts()
        Dim Page As objPageQuality = MiQen2.My.MyProject.Forms.frmAnalize.PageQuality
        Dim Reports = Page.PanelMain.Controls.OfType(Of objQualityReportGridView)().Single()
        Dim Params = Page.PanelMain.Controls.OfType(Of objQualityParamGridView)().Single()
        Reports.CurrentCell = Reports.Rows.Cast(Of DataGridViewRow)().Single(Function(Row) Page.QualityReports.Reports(Row.Tag).EndDate = Today).Cells(0)
        Dim Voltage As Integer = Params.Rows.Cast(Of DataGridViewRow)().Single(Function(Row) Row.Tag = "75").Index
        Assert.Null(AnswerMessageBox(Sub() GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Params, {New DataGridViewCellEventArgs(Params.ColumnCount - 1, Voltage)})))

        Dim Events = Page.PanelEvents.Controls.OfType(Of objQualityEventsGrid)().Single()
        Assert.Equal(6, Events.RowCount)
        Assert.Equal("1", Events.Rows(0).Cells("Phase").Value)
        Assert.Equal(-10.0, CDbl(Events.Rows(0).Cells("Value1").Value))
        Assert.True(Events.Columns("T_Stamp").Width > TextRenderer.MeasureText(Events.Rows(0).Cells("T_Stamp").FormattedValue, Events.Font).Width)
    End Sub

    ''' <summary>
    ''' Report style 2 (four narrow value columns), for a file whose voltage requirement is
    ''' yearly: the period and year values, too long for a column, lose their spaces but keep
    ''' their decimal points.
    ''' </summary>
    <Fact>
    Public Sub StyleTwoReportKeepsTheDecimalPointsOfLongValues()
        ShowMainForm()
        Dim FileName As String = MakeDd2(DataFileTests.TempFile("Style2.dd2"))
        Using Db As New MiQen2.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
            Db.Open()
            Dim Yearly As New MiQen2.OleDb.OleDbCommand("UPDATE [Setting] SET [Value] = ? WHERE [Param] = ?", Db)
            Yearly.Parameters.AddWithValue("@Value", "251C0003")
            Yearly.Parameters.AddWithValue("@Param", "Q_Volt_Kak1")
            Yearly.ExecuteNonQuery()
        End Using
        MySMA.Devices("MX350").QualityReportStyle = 2
        Try
            Assert.True(Datoteka.OpenDataFile(FileName))
            Dim Opened As String = InstrumentTests.CatchXdgOpen()
            Datoteka.GeneratePqReport()
            Dim Pdf As String = InstrumentTests.WaitForText(Opened)
            Dim ToText = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Summary As String = ToText.StandardOutput.ReadToEnd().Split(CChar(vbLf)).First(Function(Line) Line.TrimStart().StartsWith("Voltage") AndAlso Line.Contains("OK"))
            Assert.Contains("99.50%/97.00%", Summary)
        Finally
            MySMA.Devices("MX350").QualityReportStyle = 1
        End Try
    End Sub
End Class
