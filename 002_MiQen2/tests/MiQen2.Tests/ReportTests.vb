''' <summary>
''' The quality page's report (issues 14, 26): the instrument stand-in's memory read with all parts,
''' as OK in the memory dialog starts it, opens in the Analyses window; Datoteka.GeneratePqReport,
''' as the page's Create report button runs it, writes the PDF beside the data file and hands it to
''' xdg-open; the PDF read back with pdftotext (poppler-utils).
''' </summary>
Public Class ReportTests
    <Fact>
    Public Sub TheQualityReportOfAReadIsWrittenAsAPdf()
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
End Class
