''' <summary>
''' A read-only DataGridView that shows one calendar month of rows from the part given to the
''' constructor, under localized Start, End, Alarm and Duration columns bound by name to the data
''' table's fields. RefreshGrid turns a date string into the first moment of its month and asks the
''' part for that month's table, rebinding only when the month differs from the one last shown. A
''' right click on a non-empty grid opens a one-item menu whose Copy action puts the selected cells,
''' with headers, on the clipboard.
''' </summary>
Public Class objAlarmGridView
Inherits DataGridView

    ''' <summary>
    ''' Supplies the data table in RefreshGrid and is set once, in the constructor.
    ''' </summary>
    Private Part As clsMemoryPart

    ''' <summary>
    ''' String form of the month start last bound; it starts empty, so the first non-empty refresh
    ''' always binds.
    ''' </summary>
    Dim LastRefreshdate As String = ""
    Dim Alarms As New Dictionary(Of Byte, objAlarm)

    Public Sub New(ByVal newPart As clsMemoryPart)
        MyBase.New()

        Part = newPart

        Me.Dock = DockStyle.Fill 'Morda misli da spodnjo?
        Me.BackgroundColor = Color.FromKnownColor(KnownColor.Window)
        Me.BorderStyle = BorderStyle.None
        Me.AutoGenerateColumns = False
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.MultiSelect = True
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False
        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        Columns.Add(New objGridTextColumn("Start", ResLang.GetString("Res12_Time_Start"), 150, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("End", ResLang.GetString("Res12_Time_End"), 150, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        ' "G" shows date and long time in the current culture once the bound values are dates.
        Columns.Item("Start").DefaultCellStyle.Format = "G"
        Columns.Item("End").DefaultCellStyle.Format = "G"
        Columns.Add(New objGridTextColumn("Alarm", ResLang.GetString("Res35_Alarms_Alarm"), 250, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Columns.Add(New objGridTextColumn("Duration", ResLang.GetString("Res12_Time_Duration"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))

        ' With AutoGenerateColumns off, each column only fills from a table field whose name
        ' matches its DataPropertyName, and sorting then works on the bound data.
        For Each Column In Columns 'Da ne bodo problemi pri Sorting
            Column.DataPropertyName = Column.Name
        Next

    End Sub


    Public Sub RefreshGrid(ByVal newDate As String) 'Refresha vsebino
        If newDate = "" Then Exit Sub
        ' CDate parses with the current culture, so a string that isn't a date throws here.
        Dim RefreshDate As Date = CDate(newDate)
        ' Example: a value on day 17 of month 3 at 14:05 becomes day 1 of month 3 at midnight, and
        ' the range passed below ends at day 1 of month 4.
        RefreshDate = New Date(RefreshDate.Year, RefreshDate.Month, 1, 0, 0, 0)

        If LastRefreshdate <> CStr(RefreshDate) Then
            Me.DataSource = Part.GetDataTable(RefreshDate, RefreshDate.AddMonths(1), False, False)
        End If
        ' Stored after the check, so further calls within the same month skip the reload.
        LastRefreshdate = RefreshDate

    End Sub


    Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If Me.RowCount = 0 Then Exit Sub

        ' A fresh menu is built on every right click; Copy calls CopyGrid.
        Dim ContextMenu As New ContextMenuStrip
        ContextMenu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))
        ContextMenu.Show(Me, e.Location)

    End Sub

    Private Sub CopyGrid()
        MDIForm1.Cursor = Cursors.WaitCursor
        Try
            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ' GetClipboardContent takes only the selected rows; a clipboard failure is swallowed
            ' by the empty Catch, and Finally always restores the cursor.
            Clipboard.SetDataObject(Me.GetClipboardContent)
        Catch
        Finally
            MDIForm1.Cursor = Cursors.Default
        End Try
    End Sub

End Class
