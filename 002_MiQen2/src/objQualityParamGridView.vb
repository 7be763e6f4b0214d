' Shows the parameters of one quality report in fixed columns: name, compliance, one column per
' phase, required quality, limit and a Details link. The constructor builds the columns, choosing
' phase headers by the Q_Connect setting and adding an L0 column only for style 2. RefreshGrid
' resizes the row set to the report's parameter count, fills rows in the report's enumeration
' order, tags each with its parameter key and grows the owning panel's third row to fit. The
' selection colors equal the normal colors and the selection is cleared after a refresh, on cell
' enter and on mouse up, so cells never look selected; copying selects everything, copies with
' headers and clears again.
Imports System.Windows.Forms
Imports System.Drawing

Public Class objQualityParamGridView
Inherits DataGridView

Private TableName As String
Private QualityReportStyle As Byte

    Public Sub New(ByVal newTableName As String, ByVal newQualityReportStyle As Byte)
        MyBase.New()

        TableName = newTableName

        Me.Dock = DockStyle.Fill 'Morda misli da spodnjo?
        QualityReportStyle = newQualityReportStyle
        Me.BackgroundColor = Color.FromKnownColor(KnownColor.Window)
        Me.BorderStyle = BorderStyle.None
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.MultiSelect = True
        Me.SelectionMode = DataGridViewSelectionMode.CellSelect
        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False
        ' Matching selection colors to normal colors hides any selection that appears before
        ' ClearSelection runs.
        DefaultCellStyle.SelectionBackColor = DefaultCellStyle.BackColor
        DefaultCellStyle.SelectionForeColor = DefaultCellStyle.ForeColor
        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        'PReberi to nastavitev - če ni nastavitve, daj na HY-STAR
        Dim Q_Connect As Byte = 0
        ' Q_Connect stays 0 when the setting is missing; otherwise it comes from register 1, and
        ' CByte throws for values outside 0 to 255.
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then Q_Connect = CByte(MyAnalyzes.MemorySett.Settings("Q_Connect").Reg(1).New_ValueDec)

        'Dodam stolpce
        Columns.Add(New objGridTextColumn("Param", ResLang.GetString("Res60_MeasRes_Param"), 150, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.NotSortable, False))
        Columns.Add(New objGridTextColumn("Compliance", ResLang.GetString("Res60_MeasRes_Compliance"), 70, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
            ' Names L1 to L3 must match the "L" & i lookups in RefreshGrid.
            Columns.Add(New objGridTextColumn("L1", PqPhase1S(Q_Connect), 87, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
            Columns.Add(New objGridTextColumn("L2", PqPhase2(Q_Connect), 87, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
            Columns.Add(New objGridTextColumn("L3", PqPhase3(Q_Connect), 87, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
        If newQualityReportStyle = 2 Then 'Dodam L0 stolpec
            Columns.Add(New objGridTextColumn("L0", ResLang.GetString("Res86_MultiPhase"), 87, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
        End If
        Columns.Add(New objGridTextColumn("Q", ResLang.GetString("Res60_MeasRes_ReqQ"), 112, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.NotSortable, False))
        Columns.Add(New objGridTextColumn("Limit", ResLang.GetString("Res85_Limit"), 80, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.NotSortable, False))
        ' The Details link must stay the last column, since objPageQuality reacts only to clicks
        ' on ColumnCount - 1.
        Columns.Add(New objGridLinkColumn("Details", ResLang.GetString("Res85_Details"), 110, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))

    End Sub


    Public Sub RefreshGrid(ByVal QualityReport As objQualityReport, ByVal PanelMain As objPanel)
        'Vstavim prave vrstice
        Dim RowsToAdd As Short = QualityReport.Params.Count - Rows.Count
        If RowsToAdd > 0 Then
            Me.Rows.Add(QualityReport.Params.Count - Rows.Count)
        End If
        If RowsToAdd < 0 Then
            For j As Integer = 1 To -RowsToAdd
                Me.Rows.Remove(Me.Rows(0))
            Next
        End If

        ' MainIndex is a Byte, so the increment overflows after 256 parameters.
        Dim MainIndex As Byte = 0
        Dim StartPhase As Byte = 0
        ' Style 1 fills phases 1 to 3; any other style also fills phase 0, which the constructor
        ' creates as L0 for style 2.
        If QualityReportStyle = 1 Then StartPhase = 1
        For Each QualityParam In QualityReport.Params
            ' objPageQuality reads this key to say which parameter's events to show.
            Rows(MainIndex).Tag = QualityParam.Key

            'Font color naredim po daljšem, in pokasneje
            If QualityParam.Value.CellColor = Color.DarkGray Then
                ' A DarkGray parameter greys the whole row; other rows are reset to the window
                ' text color because reused rows may still be grey. Cells below then set their own
                ' colors.
                Rows(MainIndex).DefaultCellStyle.ForeColor = Color.DarkGray
            Else
                Rows(MainIndex).DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.WindowText) 'Zato ker damo tudi na black
            End If

            Rows(MainIndex).Cells("Param").Value = QualityParam.Value.Text
            ' Parameters with IsDefaultSetting above zero get a " (#)" suffix.
            If QualityParam.Value.IsDefaultSetting > 0 Then Rows(MainIndex).Cells("Param").Value = QualityParam.Value.Text & " (#)"
            Rows(MainIndex).Cells("Param").Style.ForeColor = QualityParam.Value.CellColor
            Rows(MainIndex).Cells("Compliance").Value = QualityParam.Value.ComplianceText
            Rows(MainIndex).Cells("Compliance").Style.ForeColor = QualityParam.Value.CellColor

            For i As Integer = StartPhase To 3
                If QualityParam.Value.Phases.ContainsKey(i) Then
                    Rows(MainIndex).Cells("L" & i).Value = QualityParam.Value.Phases(i).Text
                    Rows(MainIndex).Cells("L" & i).Style.ForeColor = QualityParam.Value.Phases(i).CellColor
                Else
                    ' A missing phase shows "-" in L1 to L3 but stays blank in L0.
                    If i = 0 Then
                        Rows(MainIndex).Cells("L" & i).Value = "" 'Če je prazen parameter, da lepše zgleda
                    Else
                        Rows(MainIndex).Cells("L" & i).Value = "-"
                    End If
                    Rows(MainIndex).Cells("L" & i).Style.ForeColor = Color.FromKnownColor(KnownColor.WindowText) 'Zato ker damo tudi na black
                End If
            Next

            Rows(MainIndex).Cells("Q").Value = QualityParam.Value.RequiredQuality
            Rows(MainIndex).Cells("Limit").Value = QualityParam.Value.Limit
            ' The link text appears only when Details is non-zero; otherwise the link cell is
            ' empty.
            If QualityParam.Value.Details <> 0 Then
                Rows(MainIndex).Cells("Details").Value = ResLang.GetString("Res85_ShowEvents")
            Else
                Rows(MainIndex).Cells("Details").Value = ""
            End If

            MainIndex += 1
        Next

        'Panel range
        If QualityReport.Params.Count > 0 Then
            ' Third panel row sized for the parameters plus two extra rows, at the 18-unit row
            ' height. Example: 6 parameters give (6 + 2) * 18 = 144. With no parameters the height
            ' is left as it was.
            PanelMain.RowStyles(2).Height = ((QualityReport.Params.Count + 2) * 18)
        End If

        'Clear selection
        Me.ClearSelection()

    End Sub


    Private Sub Grid_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles MyBase.CellEnter
        Me.ClearSelection()
    End Sub

    Private Sub Grid_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MyBase.CellMouseUp
        Me.ClearSelection()
    End Sub


    Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If Me.RowCount = 0 Then Exit Sub

        Dim ContextMenu As New ContextMenuStrip
        ContextMenu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))
        ContextMenu.Show(Me, e.Location)
    End Sub

    Private Sub CopyGrid()
        MDIForm1.Cursor = Cursors.WaitCursor
        ' The selection is normally kept empty, so SelectAll is needed for GetClipboardContent to
        ' return every cell.
        SelectAll()
        Try
            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.SetDataObject(Me.GetClipboardContent)
        Catch
        Finally
            ' Runs even after a clipboard failure, so the grid returns to showing no selection.
            ClearSelection()
            MDIForm1.Cursor = Cursors.Default
        End Try
    End Sub



End Class
