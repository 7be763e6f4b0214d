''' <summary>
''' The export dialog frmExportData over its choice window: the remembered path and separator,
''' and the error when no file is chosen.
''' </summary>
Public Class ExportDataTests

    <Fact>
    Public Sub RemembersPathPerTypeAndSeparatorAndRefusesAnEmptyPath()
        LoadOnce()
        ' The separator set here must reappear in the combo box once the dialog shows, so the CSV
        ' dialog reads it from the settings.
        ResSett.ExportSettings.CSV_separator = ","
        Using Csv As New frmExportData(New frmExportDataChoice With {.ExportFileType = FileType.CSV})
            Csv.Show()
            Assert.Equal(",", Csv.cmbCSVSeparator.Text)
            ' AnswerMessageBox hands back the shown box's text: the program name, a colon and the
            ' localized no-file error.
            Assert.Equal(MyApp.Name & ": " & xb_Deklaracije.ResLang.GetString("msgbox119_ErrorNoSelectedFileForExport"), AnswerMessageBox(Sub() Csv.btnExport.PerformClick()))
        End Using

        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Choice.dd2"))))
        For Each Part In MyAnalyzes.Parts
            Part.Value.CheckedForExport = Part.Key = "1"
        Next
        MyAnalyzes.InfoExport.StartDate = #3/1/2024#
        MyAnalyzes.InfoExport.EndDate = #3/4/2024#
        Dim Target As String = DataFileTests.TempFile("Remembered.xlsx")
        ' Deleting first means the existence check below can pass only if this export wrote to the
        ' remembered Excel path.
        IO.File.Delete(Target)
        ResSett.ExportSettings.FileName(FileType.Excel) = Target
        Using Excel As New frmExportData(New frmExportDataChoice With {.ExportFileType = FileType.Excel})
            Excel.Show()
            Excel.chkboxOpenExportedFile.Checked = False
            Excel.btnExport.PerformClick()
        End Using
        Assert.True(IO.File.Exists(Target))
        Assert.Equal(Target, ResSett.ExportSettings.FileName(FileType.Excel))
    End Sub
End Class
