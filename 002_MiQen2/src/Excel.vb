Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Builds an .xlsx workbook for objDataExport: one sheet a memory part, header and value cells,
''' column widths in characters.
''' </summary>
Module Excel

    ''' <summary>
    ''' A new workbook with an empty sheet list, or Nothing when the file can't be created.
    ''' </summary>
    Public Function CreateWorkbook(ByVal FileName As String) As SpreadsheetDocument
        Try
            Dim Doc As SpreadsheetDocument = SpreadsheetDocument.Create(FileName, SpreadsheetDocumentType.Workbook)
            Doc.AddWorkbookPart()
            Doc.WorkbookPart.Workbook = New Workbook(New Sheets())
            Return Doc
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The minimal style sheet: one font, the two required fills, one border and one cell format.
    ''' </summary>
    Public Sub AddBasicStyles(ByVal Doc As SpreadsheetDocument)
        Dim StylesPart As WorkbookStylesPart = Doc.WorkbookPart.AddNewPart(Of WorkbookStylesPart)()
        StylesPart.Stylesheet = New Stylesheet(
            New Fonts(New Font(New FontSize With {.Val = 10}, New FontName With {.Val = "Arial"})),
            New Fills(New Fill(New PatternFill With {.PatternType = PatternValues.None}), New Fill(New PatternFill With {.PatternType = PatternValues.Gray125})),
            New Borders(New Border()),
            New CellFormats(New CellFormat With {.FontId = 0, .FillId = 0, .BorderId = 0}))
        StylesPart.Stylesheet.Save()
    End Sub

    ''' <summary>
    ''' Appends a worksheet named after the part (Excel allows 31 characters and no []:*?/\).
    ''' </summary>
    Public Function AddWorkSheet(ByVal Doc As SpreadsheetDocument, ByVal SheetName As String) As Boolean
        Try
            Dim SheetPart As WorksheetPart = Doc.WorkbookPart.AddNewPart(Of WorksheetPart)()
            SheetPart.Worksheet = New Worksheet(New SheetData())
            Dim SheetList As Sheets = Doc.WorkbookPart.Workbook.GetFirstChild(Of Sheets)()
            For Each C As Char In "[]:*?/\"
                SheetName = SheetName.Replace(C, "_")
            Next
            SheetList.Append(New Sheet With {.Id = Doc.WorkbookPart.GetIdOfPart(SheetPart), .SheetId = CUInt(SheetList.Count + 1), .Name = Left(SheetName, 31)})
            Doc.WorkbookPart.Workbook.Save()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Sub AddColumn(ByVal ws As Worksheet, ByVal ColumnIndex As Integer)
        Dim Cols As Columns = ws.GetFirstChild(Of Columns)()
        If Cols Is Nothing Then Cols = ws.AppendChild(New Columns())
        Cols.Append(New Column With {.Min = CUInt(ColumnIndex), .Max = CUInt(ColumnIndex)})
    End Sub

    Public Sub SetColumnWidth(ByVal ws As Worksheet, ByVal ColumnIndex As Integer, ByVal Width As Integer)
        For Each Col As Column In ws.GetFirstChild(Of Columns)().Elements(Of Column)()
            If Col.Min.Value = ColumnIndex Then
                Col.Width = Width
                Col.CustomWidth = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a cell at ColumnIndex of Row. Numbers are written in the invariant form the file needs.
    ''' </summary>
    Public Sub SetCellValue(ByVal Row As Row, ByVal ColumnIndex As Integer, ByVal Text As String, ByVal DataType As CellValues)
        If DataType = CellValues.Number AndAlso IsNumeric(Text) Then Text = CDbl(Text).ToString(Globalization.CultureInfo.InvariantCulture)
        Row.Append(New Cell With {.CellReference = ColumnName(ColumnIndex) & Row.RowIndex.Value, .DataType = DataType, .CellValue = New CellValue(Text)})
    End Sub

    ' 1 = A, 27 = AA
    Private Function ColumnName(ByVal ColumnIndex As Integer) As String
        Dim Name As String = ""
        While ColumnIndex > 0
            Name = Chr(65 + (ColumnIndex - 1) Mod 26) & Name
            ColumnIndex = (ColumnIndex - 1) \ 26
        End While
        Return Name
    End Function
End Module
