''' <summary>
''' The export dialog frmExportData over its choice window: the remembered path and separator,
''' and the error when no file is chosen.
''' </summary>
Public Class ExportDataTests

    ' Closes the next message box and hands back its text.
    Private Shared Function AnswerMessageBox(ByVal Action As Action) As String
        Dim Shown As String = Nothing
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms
                                        If Box.GetType().Name = "MessageBoxForm" Then
                                            Shown = Box.Text
                                            Closer.Stop()
                                            Box.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        Action()
        Closer.Stop()
        Return Shown
    End Function

    <Fact>
    Public Sub RemembersPathPerTypeAndSeparatorAndRefusesAnEmptyPath()
        LoadOnce()
        ResSett.ExportSettings.CSV_separator = ","
        Using Csv As New frmExportData(New frmExportDataChoice With {.ExportFileType = FileType.CSV})
            Csv.Show()
            Assert.Equal(",", Csv.cmbCSVSeparator.Text)
            Assert.Equal(MyApp.Name, AnswerMessageBox(Sub() Csv.btnExport.PerformClick()))
        End Using

        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Choice.dd2"))))
        For Each Part In MyAnalyzes.Parts
            Part.Value.CheckedForExport = Part.Key = "1"
        Next
        MyAnalyzes.InfoExport.StartDate = #3/1/2024#
        MyAnalyzes.InfoExport.EndDate = #3/4/2024#
        Dim Target As String = DataFileTests.TempFile("Remembered.xlsx")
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
