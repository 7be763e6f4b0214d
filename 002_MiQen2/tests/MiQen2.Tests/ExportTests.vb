Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' File › Export (issue 15) through Datoteka.ExportAnalyzes, as frmExport leaves MyAnalyzes.InfoExport.
''' </summary>
Public Class ExportTests

    Private Shared Sub Export(ByVal Type As FileType, ByVal Name As String, ByVal StartDate As Date, ByVal EndDate As Date, ParamArray Parts() As String)
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Export.dd2"))))
        For Each Part In MyAnalyzes.Parts
            Part.Value.CheckedForExport = Parts.Contains(Part.Key)
        Next
        With MyAnalyzes.InfoExport
            .FileType = Type : .FileName = DataFileTests.TempFile(Name) : .StartDate = StartDate : .EndDate = EndDate
        End With
        Datoteka.ExportAnalyzes()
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
        Export(FileType.Excel, "Two parts.xlsx", #3/1/2024#, #3/4/2024#, "1", "5")

        Dim Book = Sheets(DataFileTests.TempFile("Two parts.xlsx"))
        Assert.Equal({MyAnalyzes.Parts("1").Text, MyAnalyzes.Parts("5").Text}, Book.Keys)
        Dim Recorder = Book(MyAnalyzes.Parts("1").Text)
        ' Two header rows, then one row a record: time, U1, U2, U3, f.
        Assert.Equal(2 + 96, Recorder.Count)
        Assert.Equal(5, Recorder(2).Length)
        Assert.Equal(230.0, Double.Parse(Recorder(2)(1), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(49.905, Double.Parse(Recorder(97)(4), Globalization.CultureInfo.InvariantCulture))
        ' Alarm 2 from 2 March and the supply interruption of 3 March; alarm 1 (February) is outside.
        Assert.Equal(1 + 2, Book(MyAnalyzes.Parts("5").Text).Count)
    End Sub

    <Fact>
    Public Sub ARangeWithoutRecordsGivesSheetsWithTheHeadersOnly()
        Export(FileType.Excel, "Empty.xlsx", #1/1/2024#, #1/31/2024#, "1", "5")

        Dim Book = Sheets(DataFileTests.TempFile("Empty.xlsx"))
        Assert.Equal(2, Book(MyAnalyzes.Parts("1").Text).Count)
        Assert.Equal(1, Book(MyAnalyzes.Parts("5").Text).Count)
    End Sub

    <Fact>
    Public Sub ADateRangeExportsToADataFileWithOnlyThoseRecords()
        Export(FileType.DD2, "Range.dd2", #3/2/2024#, #3/3/2024#, "1", "5")

        Assert.True(Datoteka.OpenDataFile(DataFileTests.TempFile("Range.dd2")))
        Assert.Equal(48, MyAnalyzes.Parts("1").ReportInfo.RecordCount)
        Assert.Equal(#3/2/2024#, CDate(MyAnalyzes.Parts("1").ReportInfo.FirstDate))
        Assert.Equal(2, MyAnalyzes.Parts("5").ReportInfo.RecordCount)
        Assert.Equal(0, MyAnalyzes.Parts("8").ReportInfo.RecordCount)
    End Sub
End Class
