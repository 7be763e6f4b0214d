''' <summary>
''' A single-selection, full-row, read-only grid listing quality reports, one row per report with
''' number, start and end, compliance, status, deviation evaluation and remark. AddToList clears the
''' rows and inserts each report at the top, so rows appear in reverse enumeration order. Each row's
''' Tag holds the report's key, which objPageQuality uses to fetch the report when a row is entered
''' or a parameter link is clicked. Right-clicking a non-empty grid offers Copy, which puts the
''' selected row on the clipboard with headers.
''' </summary>
Public Class objQualityReportGridView
Inherits DataGridView

Private TableName As String
Private QualityReportStyle As Byte

    Public Sub New(ByVal newTableName As String, ByVal newQualityReportStyle As Byte)
        MyBase.New()

        TableName = newTableName
        QualityReportStyle = newQualityReportStyle

        Me.Dock = DockStyle.Fill 'Morda misli da spodnjo?
        Me.BackgroundColor = Color.FromKnownColor(KnownColor.Window)
        Me.BorderStyle = BorderStyle.None
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        ' Single selection keeps SelectedRows(0), which objPageQuality reads, to one row.
        Me.MultiSelect = False
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False
        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        'Dodam stolpce
        Columns.Add(New objGridTextColumn("Report", ResLang.GetString("Res60_MeasRes_Report"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Start", ResLang.GetString("Res12_Time_Start"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("End", ResLang.GetString("Res12_Time_End"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Compliance", ResLang.GetString("Res60_MeasRes_Compliance"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Status", ResLang.GetString("Res60_MeasRes_Status"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Deviations", ResLang.GetString("Res86_DeviationsEvaluation"), 150, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Remark", ResLang.GetString("Res60_MeasRes_Remark"), 220, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))

    End Sub


    Public Sub AddToList(ByVal QualityReports As objQualityReports)
        ' Clearing first lets the list be rebuilt without leftover rows.
        Me.Rows.Clear()

        For Each QualityReport In QualityReports.Reports
            ' Example: reports A, B and C enumerated in that order end up as rows C, B, A.
            Me.Rows.Insert(0, 1)
            Rows(0).Tag = QualityReport.Key
            Rows(0).Cells(0).Value = QualityReport.Value.ReportNumber
            ' "Short Date" uses the current culture's short date pattern, which shows no time. The
            ' end date's time part is also dropped by .Date.
            Rows(0).Cells(1).Value = Format(QualityReport.Value.StartDate, "Short Date")
            Rows(0).Cells(2).Value = Format(QualityReport.Value.EndDate.Date, "Short Date")
            Rows(0).Cells(3).Value = QualityReport.Value.ComplianceText
            Rows(0).Cells(4).Value = QualityReport.Value.Status
            Rows(0).Cells(5).Value = QualityReport.Value.DevEvaluationText
            Rows(0).Cells(6).Value = QualityReport.Value.Remark
            ' Only the compliance cell takes the report's RowColor.
            Rows(0).Cells(3).Style.ForeColor = QualityReport.Value.RowColor
            ' Each report is sorted as it is listed, before objPageQuality first passes a report
            ' to the parameter grid.
            QualityReport.Value.Sort()
        Next

    End Sub


    Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If Me.RowCount = 0 Then Exit Sub

        Dim ContextMenu As New ContextMenuStrip
        ' Menu item text and icon are shared with MDIForm1's copy command.
        ContextMenu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))
        ContextMenu.Show(Me, e.Location)

    End Sub

    Private Sub CopyGrid()
        MDIForm1.Cursor = Cursors.WaitCursor
        Try
            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ' With full-row single selection, the clipboard gets the current row plus the header
            ' row; a clipboard failure is swallowed.
            Clipboard.SetDataObject(Me.GetClipboardContent)
        Catch
        Finally
            MDIForm1.Cursor = Cursors.Default
        End Try
    End Sub


End Class
