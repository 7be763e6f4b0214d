' Builds and prints paged text reports from the grids, lists and settings shown on the program's
' forms, and prints a single chart image scaled to one page. PreparePrintDocument picks a Prepare
' routine by PrintTopic; that routine clears and refills the shared PrintData with header rows and
' data rows. It then attaches PrintPage, which lays the rows out page by page. PrintPage keeps
' static counters and per-row IsPrinted flags between calls and resets them once no more pages are
' requested. PrintChart instead stores ChartImage for the duration of one synchronous print, and
' PrintGraphics draws it.
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Print, PrintDialog and PrintPreview share one PrintData, so PrintTopic must be set before any of
''' them; the content is rebuilt on every call.
''' </summary>
Public Class objPrinter
    ''' <summary>
    ''' Selects the content in PreparePrintDocument; a value matching none of its cases leaves
    ''' PrintData as the previous preparation left it.
    ''' </summary>
    Public PrintTopic As String
    ''' <summary>
    ''' Title, source, header rows and data rows for the report being printed; every Prepare routine
    ''' clears both row collections before refilling them.
    ''' </summary>
    Private PrintData As New objPrintData
    ''' <summary>
    ''' Set only while PrintChart runs, because PrintGraphics reads it from inside Document.Print.
    ''' </summary>
    Private ChartImage As Image = Nothing

    ''' <summary>
    ''' Sends the prepared report straight to the default printer with no dialog; the page range
    ''' defaults leave IsPageInPrintRange accepting pages 1 to 999.
    ''' </summary>
    Public Sub Print()
        Dim Document As PrintDocument = PreparePrintDocument()
        Document.Print()
    End Sub

    ''' <summary>
    ''' PrintDocument.Print raises PrintPage synchronously on this thread, so the image can be
    ''' cleared as soon as Print returns.
    ''' </summary>
    Public Sub PrintChart(ByVal MyChartImage As Image)
        ChartImage = MyChartImage
        Dim Document As PrintDocument = PrepareGraphicDocument()
        Document.Print()
        ChartImage = Nothing
    End Sub

    ''' <summary>
    ''' Lets the user choose a printer and either all pages or a from/to range before printing.
    ''' </summary>
    Public Sub PrintDialog()
        Dim dlg As Windows.Forms.PrintDialog = New Windows.Forms.PrintDialog
        Dim Document As Printing.PrintDocument = PreparePrintDocument()

        ' Pre-fills the dialog's range as page 1 to 1, which it shows when the user picks a page
        ' range.
        Document.PrinterSettings.FromPage = 1
        Document.PrinterSettings.ToPage = 1
        dlg.AllowSomePages = True
        dlg.Document = Document
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Choosing all pages resets the range to 0 to 0; IsPageInPrintRange reads 0 as "from
            ' page 1" and "to page 999", so every page is printed.
            If dlg.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                Document.PrinterSettings.FromPage = 0
                Document.PrinterSettings.ToPage = 0
            End If
            Document.Print()
        End If
    End Sub

    ''' <summary>
    ''' Builds the report once and hands it to the preview form's control, which raises PrintPage
    ''' itself each time it renders.
    ''' </summary>
    Public Sub PrintPreview()
        ' The wait cursor covers the report preparation, which walks whole grids and can take a
        ' while.
        MDIForm1.Cursor = Cursors.WaitCursor
        frmPrintPreview.Preview.Document = PreparePrintDocument()
        ' Set before Show: under Mono a window whose Load sets MdiParent stays blank.
        frmPrintPreview.MdiParent = MDIForm1
        frmPrintPreview.Show()
        MDIForm1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Portrait with a 50 left and 40 top, right and bottom margin by default; PrepareAnalyzes may
    ''' switch Document to landscape for wide tables.
    ''' </summary>
    Private Function PreparePrintDocument() As PrintDocument
        Dim Document As New PrintDocument

        Document.DefaultPageSettings.Landscape = False
        Document.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(50, 40, 40, 40)

        ' Only the analysis routine receives Document, because it alone changes the page
        ' orientation; the other two only fill PrintData.
        Select Case PrintTopic
            Case "frmNastavitve" : PrepareSettings()
            Case "frmAnalize" : PrepareAnalyzes(Document)
            Case "RecorderStatistics" : PrepareStatistics()
        End Select

        ' A new PrintDocument gets a fresh handler each time, so no handler is attached twice.
        AddHandler Document.PrintPage, AddressOf PrintPage
        ' StandardPrintController prints without the status window that the default controller
        ' shows.
        Document.PrintController = New StandardPrintController
        Return Document
    End Function

    ''' <summary>
    ''' Uses the same margins as the text report, but ends in landscape and draws through
    ''' PrintGraphics instead of PrintPage.
    ''' </summary>
    Private Function PrepareGraphicDocument() As PrintDocument
        Dim Document As New PrintDocument

        Document.DefaultPageSettings.Landscape = False
        Document.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(50, 40, 40, 40)
        Document.DefaultPageSettings.Landscape = True

        ' PrintGraphics always ends with HasMorePages = False, so a chart printout is exactly one
        ' page.
        AddHandler Document.PrintPage, AddressOf PrintGraphics
        Document.PrintController = New StandardPrintController
        Return Document
    End Function

    ''' <summary>
    ''' Scales ChartImage by a single factor so both sides fit the box computed below, then centres
    ''' it. Example: margins Left 50, Top 40, Width 1000, Height 700 give a 950 by 660 box. A 1200
    ''' by 600 image has ratios 1.263 and 0.909, so it uses 1.263 and prints 950 by 475. x = 50 +
    ''' (1000 - 950 - 50) / 2 = 50 and y = 40 + (700 - 475 - 40) / 2 = 132.5, which CInt rounds to
    ''' 132.
    ''' </summary>
    Private Sub PrintGraphics(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim x As Integer
        Dim y As Integer
        Dim Width As Integer
        Dim Height As Integer

        x = e.MarginBounds.Left
        y = e.MarginBounds.Top
        ' The drawing box is the margin width and height reduced by the left and top margin, not
        ' the margin rectangle itself.
        Width = e.MarginBounds.Width - x
        Height = e.MarginBounds.Height - y

        ' Figure out the ratio.
        Dim Ratio As Double
        ' A ratio above 1 means the image is larger than the box in that direction and must
        ' shrink; below 1, it is enlarged.
        Dim ratioX As Double = CDbl(ChartImage.Size.Width) / CDbl(Width)
        Dim ratioY As Double = CDbl(ChartImage.Size.Height) / CDbl(Height)

        ' Scale as necessary.
        ' Use the larger ratio to make it fit.
        Ratio = ratioX
        ' Taking the larger of the two ratios keeps the limiting side inside the box and preserves
        ' the aspect ratio.
        If (ratioY > Ratio) Then Ratio = ratioY

        Width = CInt(ChartImage.Size.Width / Ratio)
        Height = CInt(ChartImage.Size.Height / Ratio)

        ' Center.
        x = CInt(x + (e.MarginBounds.Width - Width - x) / 2)
        ' Centring uses the same reduced box: half of the room left over after the scaled image is
        ' added to the margin offset.
        y = CInt(y + (e.MarginBounds.Height - Height - y) / 2)

        ' Draw.
        e.Graphics.DrawImage(ChartImage, x, y, Width, Height)

        ' No More Pages
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Chooses what to print from the active tab of frmAnalize, keyed by the tab's Name. Tabs not
    ''' listed in the Select leave PrintData unchanged.
    ''' </summary>
    Private Sub PrepareAnalyzes(ByVal Document As PrintDocument)
        Dim TabName As String
        Dim MyControl As Object

        'preberemo ime aktivnega zavihka
        TabName = frmAnalize.TabControlAnalyzis.SelectedTab.Name
        'pogledamo, ali gre za kvalitetno poročilo
        If TabName = "Q_Report" Then
            'podrobnosti kvalitetnega poročila nas zanimajo le, če je prikazan grid s karakteristično napako
            'v nasprotnem primeru prikažemo podrobnosti veljavnosti napetosti
            For Each MyControl In frmAnalize.TabControlAnalyzis.SelectedTab.Controls
                ' The quality tab holds two views. When its objPageQualityEvents control is
                ' visible, the events grid is printed instead of the report summary.
                If MyControl.GetType.Name = "objPageQualityEvents" Then
                    If MyControl.Visible Then TabName = "Q_Data" 'je preklopljeno na grid s karakteristično napako
                End If
            Next
        End If

        ' Record tabs and the quality report are wider, so only those cases turn the page to
        ' landscape before the rows are prepared.
        Select Case TabName
            Case "Summary" : PrepareSummary(frmAnalize.TabControlAnalyzis.SelectedTab)
            Case "RecordsA", "RecordsB", "RecordsC", "RecordsD" : Document.DefaultPageSettings.Landscape = True : PrepareRecords(frmAnalize.TabControlAnalyzis.SelectedTab)
            Case "Alarms" : PrepareAlarms(frmAnalize.TabControlAnalyzis.SelectedTab)
            Case "Q_Report" : Document.DefaultPageSettings.Landscape = True : PrepareQ_Report(frmAnalize.TabControlAnalyzis.SelectedTab)
            Case "Q_Data" : PrepareQ_Events(frmAnalize.TabControlAnalyzis.SelectedTab)
        End Select

    End Sub

    ''' <summary>
    ''' Called once per physical page. Static variables persist between calls on this objPrinter and
    ''' carry the page number, the start of the header area, and whether the next page repeats the
    ''' header. Pages outside the print range are skipped inside a single call by jumping back to
    ''' NextPage: their rows are only marked printed, and the page number advances without a new
    ''' event. Rows carry their own IsPrinted flag, so each call continues with the first row not
    ''' yet handled.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'static variables retain the values between function calls
        Static PageNumber As Short = 0
        ' True after the first page has been handled; later pages then place their headers at
        ' LastDataRow instead of the top margin.
        Static HeaderIsOnAnotherPage As Boolean = False
        Static LastDataRow As Integer
        Dim MyMarginCell As objPrintCell
        Dim PageNumberCell As objPrintCell
        Dim FooterCell As objPrintCell
        Dim ThisPageIsInPrintRange As Boolean
        Dim y As Single
        Dim PrintedHeight As Short
        Dim NextPageIsNeeded As Boolean
        Dim I As KeyValuePair(Of Short, objPrintRow)

' Re-entered through GoTo for every skipped page; y restarts at the top margin each time.
NextPage:
        PageNumber += 1
        ' Uses the range from the page settings as adjusted in PrintDialog; nothing is drawn on a
        ' page that is out of range.
        ThisPageIsInPrintRange = IsPageInPrintRange(PageNumber, e)
        y = e.PageSettings.Margins.Top

        ' The report title and HeaderText appear only on page 1; together they push the column
        ' header down by two lines of the 10-point font.
        If PageNumber = 1 Then
            'naslov poročila
            MyMarginCell = New objPrintCell(PrintData.Naslov, New System.Drawing.Font("Arial", 13, FontStyle.Bold), DataGridViewContentAlignment.MiddleLeft, 0)
            ' Title and right-aligned HeaderText share the same y, so they sit side by side on one
            ' line.
            If ThisPageIsInPrintRange Then MyMarginCell.PrintCell(y, e, e.MarginBounds.Width * 2)

            'podatki o izpisanem poročilu
            PageNumberCell = New objPrintCell(PrintData.HeaderText, New System.Drawing.Font("Arial", 10, FontStyle.Regular), DataGridViewContentAlignment.MiddleRight, CShort(e.MarginBounds.Width - e.MarginBounds.Left))
            If ThisPageIsInPrintRange Then PageNumberCell.PrintCell(y, e, e.MarginBounds.Width * 2)
            ' Example: a 10-point Arial line measured at about 16 units moves y down about 32,
            ' leaving a blank line under the title.
            y += (2 * PageNumberCell.Font.GetHeight(e.Graphics))
        End If

        ' LastDataRow still holds the header position saved on the previous page, so later pages
        ' line their header up with page 1's header below the title.
        If HeaderIsOnAnotherPage Then y = LastDataRow

        ' Saves where the header begins on this page, for the next page to reuse.
        LastDataRow = CInt(y)
        'prva vrstica z imeni kolon
        For Each I In PrintData.HeaderRows
            ' On page 1 the header rows print only when PrintHeaderOnFirstPage is set. The events
            ' report leaves it off because it already puts the same header among its data rows.
            If ThisPageIsInPrintRange Then
                If PageNumber = 1 Then
                    If PrintData.PrintHeaderOnFirstPage Then
                        I.Value.PrintRow(y, e, PrintData.CheckWidth, True)
                    End If
                Else
                    I.Value.PrintRow(y, e, PrintData.CheckWidth, True)
                End If
            End If

            ' Row height comes from the font of cell 1 if present, otherwise cell 0; a row with
            ' neither advances nothing.
            PrintedHeight = 0
            If I.Value.Cells.ContainsKey(0) Then PrintedHeight = CShort(I.Value.Cells(0).Font.GetHeight(e.Graphics))
            If I.Value.Cells.ContainsKey(1) Then PrintedHeight = CShort(I.Value.Cells(1).Font.GetHeight(e.Graphics))
            ' HeaderHeight multiplies that line height. With 2, as the records report sets it, the
            ' header takes two lines.
            y += (PrintData.HeaderHeight * PrintedHeight)
        Next

        'podatki izpisa
        NextPageIsNeeded = False
        ' Data rows are walked in insertion order. Each Prepare routine adds them with rising
        ' RowIndex keys.
        For Each I In PrintData.DataRows

            ' Rows already handled on an earlier page or skipped page are passed over, which lets
            ' each call resume where the last stopped.
            If I.Value.IsPrinted = False Then
                ' Out of range, the row is marked printed without drawing, so the skipped page
                ' still uses up its share of rows.
                If ThisPageIsInPrintRange Then NextPageIsNeeded = I.Value.PrintRow(y, e, PrintData.CheckWidth, False) Else I.Value.IsPrinted = True
                ' Every data row must have a cell under key 1; its font height is the row's line
                ' height.
                y += I.Value.Cells(1).Font.GetHeight(e.Graphics)

                ' The page is full once y reaches the margin height, compared as an absolute
                ' position from the page top.
                If (y >= e.MarginBounds.Height) Then
                    If ThisPageIsInPrintRange Then
                        ' If the next page is beyond the chosen range, the loop stops here and no
                        ' further page is requested.
                        If Not IsPageInPrintRange(CType(PageNumber + 1, Short), e) Then Exit For
                        ' If PrintRow reported the row as pending, the next page starts at the top
                        ' margin instead of at the saved header position.
                        HeaderIsOnAnotherPage = Not NextPageIsNeeded
                        e.HasMorePages = True
                        GoTo Footer
                    Else
                        ' For a page outside the range, go straight on to the next page number
                        ' within the same PrintPage call.
                        GoTo NextPage
                    End If
                End If
            End If
        Next

' Reached after the last row, after a full in-range page, or after stopping at the end of the
' range.
Footer:
        'footer
        y = e.MarginBounds.Height + 20
        ' The page number sits 20 units below the bottom margin line, right-aligned, on every
        ' page.
        PageNumberCell = New objPrintCell(ResLang.GetString("Res01_00_Page") & " " & PageNumber, New System.Drawing.Font("Arial", 10, FontStyle.Regular), DataGridViewContentAlignment.MiddleRight, CShort(e.MarginBounds.Width - e.MarginBounds.Left))
        If ThisPageIsInPrintRange Then PageNumberCell.PrintCell(y, e, e.MarginBounds.Width * 2)

        ' FooterText appears only on page 1, left-aligned on the same line as the page number.
        If PageNumber = 1 Then
            FooterCell = New objPrintCell(PrintData.FooterText, New System.Drawing.Font("Arial", 8, FontStyle.Regular), DataGridViewContentAlignment.MiddleLeft, 0)
            If ThisPageIsInPrintRange Then FooterCell.PrintCell(y, e, e.MarginBounds.Width * 2)
        End If

        ' Unless the last PrintRow reported a pending row, the next page is set to start at
        ' LastDataRow, and another page is requested while unprinted data rows remain and the
        ' next page is in the print range.
        If Not NextPageIsNeeded Then
            HeaderIsOnAnotherPage = True
            If PrintData.DataRows.Values.Any(Function(Row) Not Row.IsPrinted) AndAlso IsPageInPrintRange(CType(PageNumber + 1, Short), e) Then e.HasMorePages = True
        End If

        ' Once no further page is requested, all static state and every IsPrinted flag are reset,
        ' so a later print or a preview re-render starts again from page 1.
        If Not e.HasMorePages Then
            PageNumber = 0
            HeaderIsOnAnotherPage = False
            LastDataRow = 0
            For Each I In PrintData.DataRows
                I.Value.IsPrinted = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Page numbers are counted from 1. A From or To value of 0 means no limit, so 0 to 0 accepts
    ''' pages 1 to 999 and rejects page 1000.
    ''' </summary>
    Private Function IsPageInPrintRange(ByVal PageNumber As Short, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim FromPage As Short
        Dim ToPage As Short

        FromPage = e.PageSettings.PrinterSettings.FromPage
        If FromPage = 0 Then FromPage = 1
        ToPage = e.PageSettings.PrinterSettings.ToPage
        If ToPage = 0 Then ToPage = 999

        Return PageNumber >= FromPage And PageNumber <= ToPage
    End Function

    ''' <summary>
    ''' Turns the grouped list view on the summary tab into data rows: a bold row for each new group
    ''' heading, a blank row before every heading but the first, and one row per list item.
    ''' </summary>
    Private Sub PrepareSummary(ByVal SelectedTab As TabPage)
        Dim MyText As String
        Dim MyPanel As objPanel = Nothing
        Dim MyList As objPageReportListView = Nothing
        Dim MyFont8 As New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 10, FontStyle.Bold)
        Dim RowIndex As Short
        Dim Row As objPrintRow
        Dim ColumnWidth As Short() = {0, 170, 300}
        Dim X As Byte
        Dim MyControl As Object
        Dim MySubControl As Object
        Dim MyListItem As ListViewItem

        ' The summary has no header rows, so PrintPage prints only the title and the data.
        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In SelectedTab.Controls
            ' The first objPanel found holds the list; without one, the loop over MyPanel.Controls
            ' fails.
            If MyControl.GetType.Name = "objPanel" Then MyPanel = CType(MyControl, objPanel)
        Next
        For Each MySubControl In MyPanel.Controls
            If MySubControl.GetType.Name = "objPageReportListView" Then MyList = CType(MySubControl, objPageReportListView)
        Next

        'prva vrstica z imeni kolon
        PrintData.Naslov = SelectedTab.Text
        PrintData.Source = frmAnalize.lblInfo.Text

        'pripravimo vrstice
        MyText = ""
        ' MyText remembers the last group heading, so items of one group must be adjacent in the
        ' list for one heading to cover them.
        For Each MyListItem In MyList.Items
            If MyListItem.Group.Header <> MyText Then
                'trenutna grupa je drugačna od zadnje shranjene
                'dodamo nov header vrstico
                If RowIndex > 1 Then
                    ' The spacer row has only cell 1 with an empty string; it still advances one
                    ' line in PrintPage.
                    Row = New objPrintRow
                    Row.Cells.Add(1, New objPrintCell("", MyFont8, DataGridViewContentAlignment.MiddleLeft, 0))
                    PrintData.DataRows.Add(RowIndex, Row)
                    RowIndex += 1
                End If

                ' The group heading is its own row in the bold font at offset 0.
                Row = New objPrintRow
                Row.Cells.Add(1, New objPrintCell(MyListItem.Group.Header, MyFont8Bold, DataGridViewContentAlignment.MiddleLeft, 0))
                PrintData.DataRows.Add(RowIndex, Row)
                MyText = MyListItem.Group.Header
                RowIndex += 1
            End If

            Row = New objPrintRow
            ' Subitem X-1 goes to cell key X at offset ColumnWidth(X-1), giving columns at 0, 170
            ' and 300; ColumnWidth has entries for only three subitems.
            For X = 1 To CByte(MyListItem.SubItems.Count)
                Row.Cells.Add(X, New objPrintCell(MyListItem.SubItems.Item(X - 1).Text, MyFont8, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(X - 1)))
                PrintData.DataRows.Add(RowIndex, Row)
                RowIndex += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies the recorder grid of a record tab into one header row and one data row per grid row,
    ''' using an 8-point font because the page is landscape.
    ''' </summary>
    Private Sub PrepareRecords(ByVal SelectedTab As TabPage)
        Dim MyFont8 As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 8, FontStyle.Bold)
        Dim Alignment As DataGridViewContentAlignment
        Dim RowIndex As Short
        Dim ColumnWidth As Short() = {0, 120}
        Dim MyPageRecorder As objPageRecorder = Nothing
        Dim MyGridView As objRecorderGridView = Nothing
        Dim MyDateTimePicker As objRecorderDateTimeSelector = Nothing
        Dim RecordX As Short
        Dim Row As objPrintRow

        ' Values set below (PrintHeaderOnFirstPage, HeaderHeight, CheckWidth) stay on PrintData
        ' for later reports from this objPrinter unless a later routine sets them again.
        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In SelectedTab.Controls
            If MyControl.GetType.Name = "objPageRecorder" Then MyPageRecorder = CType(MyControl, objPageRecorder)
        Next
        ' The grid and the date selector must both be found among the recorder page's children,
        ' since both are used below.
        For Each MySubControl In MyPageRecorder.Controls
            If MySubControl.GetType.Name = "objRecorderGridView" Then MyGridView = CType(MySubControl, objRecorderGridView)
            If MySubControl.GetType.Name = "objRecorderDateTimeSelector" Then MyDateTimePicker = CType(MySubControl, objRecorderDateTimeSelector)
        Next

        'podatki za header in
        PrintData.HeaderFooterIndex = 1
        ' The header row repeats on every page, including the first.
        PrintData.PrintHeaderOnFirstPage = True
        ' The header advances two line heights, leaving a blank line under the column names.
        PrintData.HeaderHeight = 2
        PrintData.CheckWidth = True
        ' The title combines the tab caption with the selected date.
        PrintData.Naslov = SelectedTab.Text & "   " & MyDateTimePicker.DatePicker.Value
        PrintData.Source = frmAnalize.lblInfo.Text

        ' Column offsets: 0 for column 0, 120 for column 1, then 70 more for each later column
        ' (190, 260, 330 and so on).
        RecordX = 0

        'prva vrstica z imeni kolon
        Alignment = DataGridViewContentAlignment.MiddleLeft
        Row = New objPrintRow
        ' Cell keys are the grid column indexes, so the cell PrintPage uses for line height (key
        ' 1) is the second column.
        For Each column As DataGridViewColumn In MyGridView.Columns
            If column.Index < 2 Then
                ' RecordX carries over between columns, so columns past index 1 rely on the
                ' columns being walked in index order.
                RecordX = ColumnWidth(column.Index)
            Else
                RecordX += 70   'ne vem, zakaj postavitev desno  ne deluje...
            End If
            ' Only the first column is left-aligned; all other columns are aligned bottom-right at
            ' their offsets.
            If column.Index = 0 Then
                Alignment = DataGridViewContentAlignment.MiddleLeft
            Else
                Alignment = DataGridViewContentAlignment.BottomRight
            End If
            Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, Alignment, RecordX))
        Next
        PrintData.HeaderRows.Add(RowIndex, Row)

        'izpis podatkov
        RowIndex = 1
        ' FormattedValue prints each value as the grid shows it; RowIndex restarts at 1 because
        ' data rows have their own keys.
        For Each MyRow As DataGridViewRow In MyGridView.Rows
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyGridView.Columns
                If column.Index < 2 Then
                    RecordX = ColumnWidth(column.Index)
                Else
                    RecordX += 70   'ne vem, zakaj postavitev desno  ne deluje...
                End If
                If column.Index = 0 Then
                    Alignment = DataGridViewContentAlignment.MiddleLeft
                Else
                    Alignment = DataGridViewContentAlignment.BottomRight
                End If
                Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).FormattedValue), MyFont8, Alignment, RecordX))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Builds the statistics table from the recorder page on the active tab of frmGrafAnalize, at
    ''' fixed offsets for up to six columns.
    ''' </summary>
    Private Sub PrepareStatistics()
        Dim MyFont8 As New System.Drawing.Font("Arial", 9, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        Dim MyGrid As objRecorderStatisticsGrid = Nothing
        Dim RowIndex As Short
        Dim MyPageRecorder As objChartPageRecorder = Nothing
        Dim Row As objPrintRow
        Dim ColumnWidth As Short() = {0, 240, 330, 420, 510, 600}

        ' The source line comes from frmAnalize even though the grid is on frmGrafAnalize.
        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In frmGrafAnalize.TabCharts.SelectedTab.Controls
            ' The chart page and its statistics grid must both be found, or the loops below fail.
            If MyControl.GetType.Name = "objChartPageRecorder" Then MyPageRecorder = CType(MyControl, objChartPageRecorder)
        Next
        For Each MySubControl In MyPageRecorder.Controls
            If MySubControl.GetType.Name = "objRecorderStatisticsGrid" Then MyGrid = CType(MySubControl, objRecorderStatisticsGrid)
        Next

        'podatki za header in
        PrintData.HeaderFooterIndex = 1
        ' The title is the chart tab caption, the localized word for statistics, and the period
        ' text of the recorder data set.
        PrintData.Naslov = frmGrafAnalize.TabCharts.SelectedTab.Text & " - " & ResLang.GetString("Res85_Statistics") & ", " & MyPageRecorder.RecorderDataSet.GetDatesText
        PrintData.Source = frmAnalize.lblInfo.Text

        'prva vrstica z imeni kolon
        Row = New objPrintRow
        ' Column index selects the offset, so a seventh column would run past ColumnWidth.
        For Each column As DataGridViewColumn In MyGrid.Columns
            Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
        Next
        PrintData.HeaderRows.Add(RowIndex, Row)

        'izpis podatkov
        RowIndex = 1
        For Each MyRow As DataGridViewRow In MyGrid.Rows
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyGrid.Columns
                Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).FormattedValue), MyFont8, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Prints the alarm grid for the selected month, at offsets 0, 150, 300 and 500.
    ''' </summary>
    Private Sub PrepareAlarms(ByVal SelectedTab As TabPage)
        Dim MyFont8 As New System.Drawing.Font("Arial", 9, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        Dim RowIndex As Short
        Dim MyTitle As String
        Dim Row As objPrintRow
        Dim ColumnWidth As Short() = {0, 150, 300, 500}
        Dim MyPageAlarms As objPageAlarms = Nothing
        Dim MyGridView As objAlarmGridView = Nothing
        Dim MyListMonthSelector As objAlarmListMonthSelector = Nothing

        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In SelectedTab.Controls
            ' The alarm page, its grid and its month list are located by their type names.
            If MyControl.GetType.Name = "objPageAlarms" Then MyPageAlarms = CType(MyControl, objPageAlarms)
        Next
        For Each MySubcontrol In MyPageAlarms.Controls
            If MySubcontrol.GetType.Name = "objAlarmGridView" Then MyGridView = CType(MySubcontrol, objAlarmGridView)
            If MySubcontrol.GetType.Name = "objAlarmListMonthSelector" Then MyListMonthSelector = CType(MySubcontrol, objAlarmListMonthSelector)
        Next

        'podatki za header in
        PrintData.HeaderFooterIndex = 1

        MyTitle = ""
        ' The month text comes from the first selected item, so when the list has items one must
        ' be selected.
        If MyListMonthSelector.Items.Count > 0 Then MyTitle = MyListMonthSelector.SelectedItems.Item(0).Text
        If MyTitle <> "" Then
            PrintData.Naslov = SelectedTab.Text & ", " & MyTitle
        Else
            PrintData.Naslov = SelectedTab.Text
        End If

        PrintData.Source = frmAnalize.lblInfo.Text

        ' With no months, the report is only the title and source, with no header or rows.
        If MyListMonthSelector.Items.Count = 0 Then Exit Sub

        'prva vrstica z imeni kolon
        Row = New objPrintRow
        For Each column As DataGridViewColumn In MyGridView.Columns
            Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
        Next
        PrintData.HeaderRows.Add(RowIndex, Row)

        'izpis podatkov
        RowIndex = 1
        For Each MyRow As DataGridViewRow In MyGridView.Rows
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyGridView.Columns
                Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).FormattedValue), MyFont8, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Prints the quality report in two parts. First come label/value rows read from the selected
    ''' cells of the report grid. Then comes the parameter table, with its column names as an
    ''' ordinary data row. With no header rows, nothing repeats on later pages.
    ''' </summary>
    Private Sub PrepareQ_Report(ByVal SelectedTab As TabPage)
        Dim MyFont2 As New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        Dim MyFont2Bold As New System.Drawing.Font("Arial", 10, FontStyle.Bold)
        Dim RowIndex As Short
        Dim Row As objPrintRow
        Dim ColumnWidth As Short() = {0, 200, 300, 400, 500, 600, 700, 950}
        Dim MyPanel As objPanel = Nothing
        Dim MyQualityReportGridView As objQualityReportGridView = Nothing
        Dim MyQualityParamGridView As objQualityParamGridView = Nothing

        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In SelectedTab.Controls
            ' The objPanel on the tab holds both grids; each must be present for the code below.
            If MyControl.GetType.Name = "objPanel" Then MyPanel = CType(MyControl, objPanel)
        Next
        For Each MySubcontrol In MyPanel.Controls
            If MySubcontrol.GetType.Name = "objQualityReportGridView" Then MyQualityReportGridView = CType(MySubcontrol, objQualityReportGridView)
            If MySubcontrol.GetType.Name = "objQualityParamGridView" Then MyQualityParamGridView = CType(MySubcontrol, objQualityParamGridView)
        Next

        'podatki za header in
        PrintData.HeaderFooterIndex = 1
        PrintData.Naslov = ResLang.GetString("Res80_Quality")
        PrintData.Source = frmAnalize.lblInfo.Text

        'podatki o merilnem poročilu
        If MyQualityReportGridView.RowCount = 0 Then Exit Sub

        ' When the report grid has rows, its selected cells 0 to 6 must all exist, since each
        ' fills one label row below.
        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res60_MeasRes_Report"), New System.Drawing.Font("Arial", 12, FontStyle.Bold), DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell("", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res85_MemoryReportNumber") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        ' Labels sit at offset 0 and values at offset 200.
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(0).Value), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res85_MemoryMonitoringPeriod") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(1).Value & " - " & MyQualityReportGridView.SelectedCells(2).Value), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res60_MeasRes_Standard") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(MyAnalyzes.InfoPrint.Standard, MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res60_MeasRes_Compliance") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(3).Value), MyFont2Bold, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res60_MeasRes_Status") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(4).Value), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res86_DeviationsEvaluation") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(5).Value), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res60_MeasRes_Remark") & ":", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(CStr(MyQualityReportGridView.SelectedCells(6).Value), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(1)))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        'prazna vrstica in naslov poročila
        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell("", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(Trim(ResLang.GetString("Res85_MonitoringParams") & MyAnalyzes.InfoPrint.NonDefault), New System.Drawing.Font("Arial", 12, FontStyle.Bold), DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        'prazna vrstica
        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell("", MyFont2, DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        ' headers 
        Row = New objPrintRow
        ' With eight columns the last is left out below, so column 6 becomes the final printed
        ' column and moves from 700 to 850.
        If MyQualityParamGridView.Columns.Count = 8 Then ColumnWidth(6) = 850   'samo 7 prikazanih kolon
        For Each column As DataGridViewColumn In MyQualityParamGridView.Columns
            ' The last grid column is never printed, in either the header row or the data rows.
            If column.Index < MyQualityParamGridView.Columns.Count - 1 Then
                Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont2Bold, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
            End If
        Next
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        'izpis podatkov
        For Each MyRow As DataGridViewRow In MyQualityParamGridView.Rows
            ' Parameter values use FormattedValue and the same offsets as the header row.
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyQualityParamGridView.Columns
                If column.Index < MyQualityParamGridView.Columns.Count - 1 Then _
                    Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).FormattedValue), MyFont2, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(column.Index)))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Prints the quality events view. First comes the filter name, then the optional statistics
    ''' table, then the event grid. The event grid's column names are stored twice: as a data row,
    ''' so they print in place on the first page, and as header row 1. Because
    ''' PrintHeaderOnFirstPage is off, that header repeats on later pages only.
    ''' </summary>
    Private Sub PrepareQ_Events(ByVal SelectedTab As TabPage)
        Dim Alignment As DataGridViewContentAlignment
        Dim MyFont8 As New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 10, FontStyle.Bold)
        Dim RowIndex As Short
        Dim HeaderRow As objPrintRow
        Dim Row As objPrintRow
        Dim ColumnWidth As Short() = {0, 180, 280, 380, 480, 550, 650}
        Dim MyPageQualityEvents As objPageQualityEvents = Nothing
        Dim MyQualityEventsGrid As objQualityEventsGrid = Nothing
        Dim MyQualityEventsStatisticsGrid As objQualityEventsStatisticsGrid = Nothing
        Dim MyQualityEventsFilterToolbar As objQualityEventsFilterToolbar = Nothing

        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        'preberemo panel in seznam rezultatov
        For Each MyControl In SelectedTab.Controls
            ' The events page must be on the tab, since its children are read next.
            If MyControl.GetType.Name = "objPageQualityEvents" Then MyPageQualityEvents = CType(MyControl, objPageQualityEvents)
        Next

        For Each MySubcontrol In MyPageQualityEvents.Controls
            ' The title is the text of the panel label found among the children; if none is found,
            ' Naslov keeps its earlier value.
            If MySubcontrol.GetType.Name = "objPanelLabel" Then PrintData.Naslov = CStr(MySubcontrol.text)
            If MySubcontrol.GetType.Name = "objQualityEventsFilterToolbar" Then MyQualityEventsFilterToolbar = CType(MySubcontrol, objQualityEventsFilterToolbar)
            If MySubcontrol.GetType.Name = "objQualityEventsGrid" Then MyQualityEventsGrid = CType(MySubcontrol, objQualityEventsGrid)
            If MySubcontrol.GetType.Name = "objQualityEventsStatisticsGrid" Then MyQualityEventsStatisticsGrid = CType(MySubcontrol, objQualityEventsStatisticsGrid)
        Next

        'podatki za header in
        PrintData.HeaderFooterIndex = 1
        ' Turned off so the column names added as a data row below are not printed a second time
        ' on page 1.
        PrintData.PrintHeaderOnFirstPage = False
        PrintData.Source = frmAnalize.lblInfo.Text

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(MyQualityEventsFilterToolbar.cmbFilter.SelectedItem.ToString, New System.Drawing.Font("Arial", 12, FontStyle.Bold), DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell("", MyFont8, DataGridViewContentAlignment.MiddleLeft, 0))
        PrintData.DataRows.Add(RowIndex, Row)
        RowIndex += 1

        'prva vrstica z imeni kolon
        Alignment = DataGridViewContentAlignment.MiddleLeft

        ' The statistics grid may be absent; its section and trailing blank row are then left out,
        ' and the event grid follows the filter row directly.
        If Not IsNothing(MyQualityEventsStatisticsGrid) Then
            'naprej gremo le, če grid statistike obstaja
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyQualityEventsStatisticsGrid.Columns
                If column.Index = 0 Then
                    Alignment = DataGridViewContentAlignment.MiddleLeft
                Else
                    Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
                Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, Alignment, ColumnWidth(column.Index)))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1

            'izpis podatkov gridview statistike
            For Each MyRow As DataGridViewRow In MyQualityEventsStatisticsGrid.Rows
                Row = New objPrintRow
                For Each column As DataGridViewColumn In MyQualityEventsStatisticsGrid.Columns
                    If column.Index = 0 Then
                        Alignment = DataGridViewContentAlignment.MiddleLeft
                    Else
                        Alignment = DataGridViewContentAlignment.MiddleCenter
                    End If
                    Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).Value), MyFont8, Alignment, ColumnWidth(column.Index)))
                Next
                PrintData.DataRows.Add(RowIndex, Row)
                RowIndex += 1
            Next

            'dodaj še prazno vrstico na koncu...
            Row = New objPrintRow
            Row.Cells.Add(1, New objPrintCell("", MyFont8, DataGridViewContentAlignment.MiddleLeft, 0))
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1

        End If

        'grid karakteristike napake
        ColumnWidth = {0, 140, 320, 400, 480, 560, 640}
        ' The event grid uses a smaller 8-point font and its own offsets, replacing those used for
        ' the statistics table.
        MyFont8 = New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        MyFont8Bold = New System.Drawing.Font("Arial", 8, FontStyle.Bold)

        ' headers 
        Row = New objPrintRow
        ' Two separate row objects are built from the same column names, one for the data flow and
        ' one for the repeated header.
        HeaderRow = New objPrintRow

        ' Each column keeps the alignment set on its grid header cell, for both the column names
        ' and the values.
        For Each column As DataGridViewColumn In MyQualityEventsGrid.Columns
            Row.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, column.HeaderCell.Style.Alignment, ColumnWidth(column.Index)))
            HeaderRow.Cells.Add(CByte(column.Index), New objPrintCell(column.HeaderText, MyFont8Bold, column.HeaderCell.Style.Alignment, ColumnWidth(column.Index)))
        Next
        ' Added to DataRows after the statistics rows, so on page 1 the column names appear
        ' directly above the event rows.
        PrintData.DataRows.Add(RowIndex, Row)
        ' Key 1 is used directly, because this is the only header row.
        PrintData.HeaderRows.Add(1, HeaderRow)
        RowIndex += 1

        'izpis podatkov karakteristike napake
        For Each MyRow As DataGridViewRow In MyQualityEventsGrid.Rows
            Row = New objPrintRow
            For Each column As DataGridViewColumn In MyQualityEventsGrid.Columns
                Row.Cells.Add(CByte(column.Index), New objPrintCell(CStr(MyRow.Cells(column.Index).FormattedValue), MyFont8, column.HeaderCell.Style.Alignment, ColumnWidth(column.Index)))
            Next
            PrintData.DataRows.Add(RowIndex, Row)
            RowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Prints the program settings as two columns, the path at 0 and the value at 400. The path is
    ''' the device type or group text, a backslash, and the setting name.
    ''' </summary>
    Private Sub PrepareSettings()
        Dim MyFont8 As New System.Drawing.Font("Arial", 9, FontStyle.Regular)
        Dim MyFont8Bold As New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        Dim RowIndex As Short
        Dim Row As objPrintRow
        ' A single offset: 400 is where the value column starts, in both the header and the rows.
        Dim ColumnWidth As Short() = {400}

        PrintData.DataRows.Clear()
        PrintData.HeaderRows.Clear()
        RowIndex = 1

        ' The title and source come from the settings form and resources, not from frmAnalize.
        PrintData.Naslov = Trim(ResLang.GetString("Res10_MDI_2"))
        PrintData.Source = frmNastavitve.lblSettInfo.Text

        Row = New objPrintRow
        Row.Cells.Add(1, New objPrintCell(ResLang.GetString("Res14_frmSettings_01"), MyFont8Bold, DataGridViewContentAlignment.MiddleLeft, 0))
        Row.Cells.Add(2, New objPrintCell(ResLang.GetString("Res14_frmSettings_02"), MyFont8Bold, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(0)))
        PrintData.HeaderRows.Add(RowIndex, Row)
        RowIndex += 1

        Row = New objPrintRow
        ' Visible settings of the "Type" group are listed first, prefixed with the device type.
        For Each item In MySettings.Settings
            If item.Value.Group = "Type" And item.Value.Visible = True Then
                Row = New objPrintRow
                Row.Cells.Add(1, New objPrintCell(MySettings.Info.DeviceTypeOM & "\" & item.Value.Name, MyFont8, DataGridViewContentAlignment.MiddleLeft, 0))
                Row.Cells.Add(2, New objPrintCell(item.Value.Text, MyFont8, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(0)))
                PrintData.DataRows.Add(RowIndex, Row)
                RowIndex += 1
            End If
        Next

        'ostale nastavitve programa
        For Each group In MySettings.Tree.Items
            ' Only visible groups from the settings tree are printed, in tree order; each group
            ' scans the whole settings collection for its own members.
            If group.Value.Visible = True Then
                ' Settings with the "Type" group are printed again here only if the tree also has
                ' a group with that key.
                For Each item In MySettings.Settings
                    If item.Value.Group = group.Key And item.Value.Visible = True Then
                        'posodobimo morebitno vrednost
                        If item.Value.Refresh Then item.Value.ToString()
                        'natisnemo
                        Row = New objPrintRow
                        ' ToString on the previous line is called only for its effect, and its
                        ' result is discarded; Text is read after it.
                        Row.Cells.Add(1, New objPrintCell(group.Value.Text & "\" & item.Value.Name, MyFont8, DataGridViewContentAlignment.MiddleLeft, 0))
                        Row.Cells.Add(2, New objPrintCell(item.Value.Text, MyFont8, DataGridViewContentAlignment.MiddleLeft, ColumnWidth(0)))
                        PrintData.DataRows.Add(RowIndex, Row)
                        RowIndex += 1
                    End If
                Next
            End If
        Next


    End Sub

End Class
