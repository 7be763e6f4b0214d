''' <summary>
''' The quality page's report (issue 14): objReportGenerator as Datoteka.GeneratePqReport runs it, on
''' the report the page has selected; the PDF read back with pdftotext (poppler-utils).
''' </summary>
Public Class ReportTests
    <Fact>
    Public Sub TheQualityReportIsWrittenAsAPdf()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Report.dd2"))))
        Dim Page As objPageQuality = Global.MiQen2.My.MyProject.Forms.frmAnalize.PageQuality
        Dim Pdf As String = DataFileTests.TempFile("Report.pdf")

        Dim Generator As New objReportGenerator(Page.QualityReports.Reports(Page.SelectedReportKey))
        Generator.CreateReport()
        Generator.SaveReport(Pdf)

        Dim Info = Process.Start(New ProcessStartInfo("pdfinfo", """" & Pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.Matches("Pages:\s+2\b", Info.StandardOutput.ReadToEnd())
        Dim ToText = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Text As String = ToText.StandardOutput.ReadToEnd()
        Assert.Contains("MX350", Text)
        Assert.Contains("00012345", Text)
        Assert.Contains("Feeder 3", Text)
        Assert.Contains(MyAnalyzes.QualityParams("75").Text, Text)
    End Sub
End Class
