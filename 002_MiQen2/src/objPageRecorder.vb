''' <summary>
''' Lays out the day view of one recorded memory part: a toolbar with previous-day and next-day
''' buttons around a date picker, above a read-only grid of that day's records. The picker is
''' bounded by the part's first and last report dates, and both controls start on the last one.
''' Every change of the picker's value, typed or made by a button, reloads the grid for that day and
''' updates which buttons are enabled. A right click on a filled grid offers copying the selection,
''' with headers, to the clipboard.
''' </summary>
Public Class objPageRecorder
    Inherits Panel

    Private DateTimeSelector As objRecorderDateTimeSelector
    Private RecorderGridView As objRecorderGridView
    Private WithEvents DatePicker As DateTimePicker
    Private PartKey As Byte
    Private TableName As String
    Private Part As MiQen2.clsMemoryPart

    Sub New(ByVal newPart As clsMemoryPart)

        Part = newPart
        TableName = Part.TableName

        Me.Dock = DockStyle.Fill

        ' The grid starts on the last report date so that it matches the picker, whose Value is
        ' set to the same date.
        RecorderGridView = New objRecorderGridView(Part, Part.ReportInfo.LastDate)
        Me.Controls.Add(RecorderGridView)

        DateTimeSelector = New objRecorderDateTimeSelector(Part.ReportInfo.FirstDate, Part.ReportInfo.LastDate)
        ' The picker is hooked only after the toolbar is built. Setting its Value inside that
        ' constructor therefore does not reach DatePicker_ValueChanged, and the grid is not loaded
        ' twice.
        DatePicker = DateTimeSelector.DatePicker

        Me.Controls.Add(DateTimeSelector)

    End Sub

    Public Sub SetFocus()
        Funkcije.OznaciGradnik(Me.RecorderGridView)
    End Sub

    Private Sub DatePicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatePicker.ValueChanged
        MDIForm1.Cursor = Cursors.WaitCursor

        RecorderGridView.RefreshGrid(DatePicker.Value)

        ' This call is needed for values that are typed or picked in the calendar. Button clicks
        ' also call EnableButtons in their own handlers.
        DateTimeSelector.EnableButtons()

        MDIForm1.Cursor = Cursors.Default
    End Sub
End Class


Public Class objRecorderGridView
    Inherits DataGridView

    Private TableName As String
    Private Part As MiQen2.clsMemoryPart
    Private GridMenu As ContextMenuStrip

    Sub New(ByVal newPart As clsMemoryPart, ByVal InitialDate As String)

        Part = newPart
        TableName = Part.TableName

        Me.ReadOnly = True
        Me.Dock = DockStyle.Fill

        Me.BackgroundColor = Color.FromKnownColor(KnownColor.Window)
        Me.BorderStyle = BorderStyle.None
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        ' Columns are built by hand below and bound to table fields through DataPropertyName.
        ' Fields in the data table without a matching column are not shown.
        Me.AutoGenerateColumns = False
        Me.MultiSelect = True
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False

        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        Me.Columns.Add(New objGridTextColumn("Time", ResLang.GetString("Res12_Time_61"), 0, _
                                             DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, _
                                             DataGridViewColumnSortMode.Automatic, True))
        Me.Columns("Time").DataPropertyName = "T_Stamp"
        Me.Columns("Time").DefaultCellStyle.Format = "HH:mm:ss"
        Me.Columns("Time").Width = 65

        ' One column is added for each entry of RecordedParameters and is bound to that
        ' parameter's FieldName.
        For Each ParameterList As KeyValuePair(Of Byte, objRecordingParam) In Part.RecordedParameters
            Me.Columns.Add(New objGridTextColumn(ParameterList.Key, MyAnalyzes.MemorySett.Proc100.GetTextRecorderHeader(ParameterList.Value.ParamCode, ParameterList.Value.HarmonicNo, ParameterList.Value.ParamFunc, True, False), 0, _
                                                 DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewColumnSortMode.Automatic, False))

            Me.Columns(ParameterList.Key).DataPropertyName = ParameterList.Value.FieldName
            ' No rows are bound yet, so this width comes from the header (Mono's GetPreferredWidth gives less than the minimum).
            Me.Columns(ParameterList.Key).Width = Me.Columns(ParameterList.Key).HeaderCell.PreferredSize.Width
            
            'Nema dovoljno mesta da se stavi i $ i 2 decimale... pa stavljam jednu vise sirine...
            If ParameterList.Value.MeasGroup = 100 Or ParameterList.Value.MeasGroup = 105 Then
                Me.Columns(ParameterList.Key).Width = Me.Columns(ParameterList.Key).Width + 10
            End If

        Next

        Me.RefreshGrid(InitialDate)

    End Sub

    Public Sub RefreshGrid(ByVal newDate As String)

        ' An empty string, which the constructor passes when ReportInfo.LastDate is empty, leaves
        ' the grid as it is.
        If newDate = "" Then Exit Sub

        Dim dat As Date = CDate(newDate)

        ' Loads the span from dat to dat plus one day, so a value at midnight covers exactly that
        ' calendar day.
        Me.DataSource = Part.GetDataTable(dat, dat.AddDays(1), False, False)

        For Each ParameterList As KeyValuePair(Of Byte, objRecordingParam) In Part.RecordedParameters
            ' Formats are reapplied after every rebind from DecimalPlaces. For example,
            ' DecimalPlaces 2 gives "N2", so 1234.567 shows as 1,234.57 in an English culture.
            Me.Columns(ParameterList.Key).DefaultCellStyle.Format = "N" & ParameterList.Value.DecimalPlaces
        Next

    End Sub

    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' The menu opens only for a right click on a grid that has rows.
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        If Me.RowCount = 0 Then Exit Sub

        ' The menu from the previous click is released before the new one is built.
        If GridMenu IsNot Nothing Then GridMenu.Dispose()
        GridMenu = New ContextMenuStrip
        Dim strip As ContextMenuStrip = GridMenu

        ' CopyGrid has no parameters but still fits EventHandler through relaxed delegate
        ' conversion. The icon comes from MDIForm1's copy menu item.
        strip.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))

        strip.Show(Me, e.Location)

    End Sub

    Private Sub CopyGrid()

        MDIForm1.Cursor = Cursors.WaitCursor

        ' ClipboardCopyMode is set before each copy so the header row goes with the cells. Any
        ' exception is caught and ignored, and Finally restores the cursor either way.
        Try
            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.SetDataObject(Me.GetClipboardContent)
        Catch

        Finally
            MDIForm1.Cursor = Cursors.Default
        End Try

    End Sub

End Class

Public Class objRecorderDateTimeSelector
    Inherits ToolStrip

    Private WithEvents btnPevius As New ToolStripButton(ResLang.GetString("Res11_Button_PreviousDay") & " ")
    Private WithEvents btnNext As New ToolStripButton(" " & ResLang.GetString("Res11_Button_NextDay"))
    Public WithEvents DatePicker As DateTimePicker

    Sub New(ByVal MinDate As String, ByVal MaxDate As String)
        MyBase.New()

        Me.DatePicker = New DateTimePicker()

        Me.ShowItemToolTips = False
        Me.GripStyle = ToolStripGripStyle.Hidden

        Dim DateControl As New ToolStripControlHost(Me.DatePicker)
        DateControl.Width = 150

        Me.Items.Add(btnPevius)
        Me.Items.Add(DateControl)
        Me.Items.Add(btnNext)

        ' An empty bound becomes today's date. A part with no report dates therefore gets a picker
        ' fixed on today, with both buttons disabled.
        If MinDate = "" Then MinDate = Now.Date
        If MaxDate = "" Then MaxDate = Now.Date

        DatePicker.Value = CDate(MaxDate)
        DatePicker.MinDate = CDate(MinDate)
        DatePicker.MaxDate = CDate(MaxDate)

        EnableButtons()

    End Sub


    Private Sub ToolStripbtnPevius_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPevius.Click
        ' The guard keeps a click from moving below MinDate. Assigning Value raises ValueChanged,
        ' which the owning page uses to reload its grid.
        If DatePicker.Value > DatePicker.MinDate Then
            DatePicker.Value = DateAdd(DateInterval.Day, -1, DatePicker.Value)
        End If

        EnableButtons()
    End Sub

    Private Sub ToolStripbtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If DatePicker.Value < DatePicker.MaxDate Then
            DatePicker.Value = DateAdd(DateInterval.Day, 1, DatePicker.Value)
        End If
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Each button is enabled only while one more step stays in range. For example, with MinDate
    ''' one day before MaxDate and Value on MaxDate, Next is off and Previous is on.
    ''' </summary>
    Public Sub EnableButtons()
        If DatePicker.Value < DatePicker.MaxDate Then
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If

        If DatePicker.Value > DatePicker.MinDate Then
            btnPevius.Enabled = True
        Else
            btnPevius.Enabled = False
        End If
    End Sub

    Private Sub DatePicker_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DatePicker.KeyPress
        ' Enter (13) and Escape (27) are marked handled so the picker does not process them
        ' further.
        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(27) Then
            e.Handled = True
        End If
    End Sub

End Class
