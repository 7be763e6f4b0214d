Imports System.IO

''' <summary>
''' Printing through objPrinter as File › Print preview calls it, to CUPS's default
''' queue: cups-pdf writes the pages as a PDF into the PDF folder of the user's home (test.sh
''' starts cupsd with that queue where none runs).
''' </summary>
Public Class PrintTests
    <Fact>
    Public Sub PrintPreviewShowsTheSummaryAndItsPrintWritesAPdf()
        ShowMainForm()
        Dim MDIForm1 = MiQen2.My.MyProject.Forms.MDIForm1
        Dim Preview As frmPrintPreview = MiQen2.My.MyProject.Forms.frmPrintPreview
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Print.dd2"))))
        Dim Home As String = File.ReadLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(f) f(0) = Environment.UserName)(5)
        Dim Start As Date = Now.AddSeconds(-1)

        BringToFrontAsAUser(MDIForm1.cmdAnalyses)
        MDIForm1.mnuPreview.PerformClick()
        Application.DoEvents()
        Assert.Same(MDIForm1, Preview.MdiParent)
        Assert.False(MDIForm1.MainMenu1.Enabled)
        Preview.PrintButton.PerformClick()
        Preview.CloseButton.PerformClick()
        Assert.True(MDIForm1.MainMenu1.Enabled)
        Assert.Equal("frmAnalize", MDIForm1.ActiveChildName)

        Dim Text As String = ""
        For i = 1 To 100
            Threading.Thread.Sleep(300)
            Dim Pdf = Directory.GetFiles(Path.Combine(Home, "PDF"), "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTime(f) >= Start)
            If Pdf Is Nothing Then Continue For
            Text = Process.Start(New ProcessStartInfo("pdftotext", """" & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
            If Text <> "" Then Exit For
        Next
        Assert.Contains("Feeder 3", Text)
    End Sub
End Class
