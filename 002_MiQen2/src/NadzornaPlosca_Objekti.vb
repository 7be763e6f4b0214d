''' <summary>
''' Shows the power-quality events of one parameter, read from an OleDb table, in a read-only grid,
''' and fills a separate statistics grid from the same pass over the data. The event grid's
''' constructor picks its columns from the parameter's settings in MyAnalyzes.QualityParams.
''' RefreshGrid later uses those same column names to decide which fields to write. Each record's
''' start and end are turned into display strings through objEventTimeStamp, and dip or swell values
''' go into objCounterDipSwell, whose counter table is copied by index into an
''' objQualityEventsStatisticsGrid. That grid must therefore be built with the parameter's own
''' Statistics value before RefreshGrid runs.
''' </summary>
Public Class objQualityEventsGrid
    Inherits DataGridView

    ''' <summary>
    ''' Start of the reporting range; RefreshGrid compares T_Stamp against it.
    ''' </summary>
    Private StartDate As Date
    ''' <summary>
    ''' Last reporting day; RefreshGrid adds one day to it, so events on this day are included.
    ''' </summary>
    Private EndDate As Date
    ''' <summary>
    ''' Value 2 adds the Flag column and, for parameters that are not percent-based, makes
    ''' timestamps use the separate millisecond fields.
    ''' </summary>
    Private QualityReportStyle As Byte

    ''' <summary>
    ''' Parameter indexes MyAnalyzes.QualityParams; the columns added here decide what RefreshGrid
    ''' fills, because it tests for each optional column by name.
    ''' </summary>
    Public Sub New(ByVal Parameter As Byte, ByVal newStartDate As Date, ByVal newEndDate As Date, ByVal newQualityReportStyle As Byte)

        Dim Kol As Object

        QualityReportStyle = newQualityReportStyle
        StartDate = newStartDate
        EndDate = newEndDate

        Me.Dock = DockStyle.Fill
        Me.BackgroundColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
        Me.BorderStyle = BorderStyle.None

        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.MultiSelect = True
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect     ' način označevanja

        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False
        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' T_Stamp, End and Duration are always added; RefreshGrid writes these three cells
        ' unconditionally by name.
        Me.Columns.Add(New objGridTextColumn("T_Stamp", ResLang.GetString("Res12_Time_Start"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        Me.Columns.Add(New objGridTextColumn("End", ResLang.GetString("Res12_Time_End"), 100, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewColumnSortMode.Automatic, False))
        If MyAnalyzes.QualityParams(Parameter).Phase3 Then Me.Columns.Add(New objGridTextColumn("Phase", ResLang.GetString("Res86_Phase"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.Automatic, False))
        If MyAnalyzes.QualityParams(Parameter).ShowCode Then Me.Columns.Add(New objGridTextColumn("Code", ResLang.GetString("Res86_Harmonic"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.Automatic, False))
        ' A value column appears only when the parameter supplies non-empty header text, and it
        ' shows two decimals.
        If MyAnalyzes.QualityParams(Parameter).ShowPercentText <> "" Then
            Me.Columns.Add(New objGridTextColumn("Value1", MyAnalyzes.QualityParams(Parameter).ShowPercentText, 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewColumnSortMode.Automatic, False))
            Me.Columns("Value1").DefaultCellStyle.Format = "N2"
        End If
        If MyAnalyzes.QualityParams(Parameter).ShowAbsText <> "" Then
            Me.Columns.Add(New objGridTextColumn("Value2", MyAnalyzes.QualityParams(Parameter).ShowAbsText, 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewColumnSortMode.Automatic, False))
            Me.Columns("Value2").DefaultCellStyle.Format = "N2"
        End If
        Me.Columns.Add(New objGridTextColumn("Duration", ResLang.GetString("Res12_Time_Duration"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight, DataGridViewColumnSortMode.Automatic, False))
        ' The Flag column needs both report style 2 and flagging enabled for the parameter.
        If QualityReportStyle = 2 AndAlso MyAnalyzes.QualityParams(Parameter).Flagging Then
            Me.Columns.Add(New objGridTextColumn("Flag", ResLang.GetString("Res86_Flagged"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.Automatic, False))
        End If
        ' No rows exist yet, so these widths fit the headers only (AutoResizeColumn, since Mono's
        ' GetPreferredWidth gives the minimum width).
        For Each Kol In Columns
            Me.AutoResizeColumn(Kol.Index, DataGridViewAutoSizeColumnMode.AllCells)
        Next

        Me.DoubleBuffered = True

    End Sub

    ''' <summary>
    ''' Clears and refills the grid from TableName and returns Fmt of the row count. FilterKey 0
    ''' adds no filter, 1 keeps unflagged events, 10 keeps events with a phase and 11 keeps events
    ''' without one; any other value also adds no filter. GridStatistics is written by row and cell
    ''' index, so its layout must match the parameter's Statistics setting.
    ''' </summary>
    Public Function RefreshGrid(ByVal TableName As String, ByVal FilterKey As Byte, ByVal Parameter As Byte, ByVal GridStatistics As objQualityEventsStatisticsGrid) As Integer

        Dim Sta As OleDb.OleDbCommand
        Dim Q As String
        Dim ListOfPhases() As String
        Dim DS As OleDb.OleDbDataReader
        Dim i, j As Integer
        Dim ShowPhase, ShowCode, ShowV1, ShowV2, ShowFlagging As Boolean
        Dim EventTimeStamp As objEventTimeStamp
        Dim Kol As Object
        Dim StartCode, EndCode As Byte
        Dim ModifyEndDate As Boolean = False

        ' Lets pending UI messages run so the window repaints before the database work.
        Application.DoEvents()

        MDIForm1.Cursor = Cursors.WaitCursor

        Dim StatDip As New objCounterDipSwell

        Application.DoEvents()

        'ocitimo parameter za izpise/diagrame
        '------------------------------------

        If QualityReportStyle = 2 And MyAnalyzes.QualityParams(Parameter).Percent = False Then
            ' This flag becomes objEventTimeStamp's millisecond switch, so only style-2 reports of
            ' non-percent parameters show times to the millisecond.
            ModifyEndDate = True
        End If

        'izpis iz baze

        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then MyAnalyzes.DbConnection.Open()

        ' The parameter owns a range of event codes; only rows whose Code falls between these
        ' bounds, both included, are read.
        StartCode = MyAnalyzes.QualityParams(Parameter).FromKey
        EndCode = MyAnalyzes.QualityParams(Parameter).ToKey

        ' Adding a day to EndDate means that when StartDate equals EndDate the query still spans
        ' that whole day, up to and including the next midnight, because BETWEEN is inclusive.
        Q = "SELECT * FROM " & TableName & " WHERE Code BETWEEN " & StartCode & " AND " & EndCode & " AND T_Stamp BETWEEN " & Date2SQL(StartDate) & " AND " & Date2SQL(EndDate.AddDays(1))

        Select Case FilterKey
            Case 0 : Q = Q
            ' Concatenating the Boolean writes the literal text False into the SQL.
            Case 1 : Q = Q & " AND Flag = " & False
            Case 10 : Q = Q & " AND Phase > 0"
            Case 11 : Q = Q & " AND Phase = 0"
        End Select

        Dim LineCounter As Integer = 0
        ' Sorting by T_Stamp, then StartMili, then Phase orders events to the millisecond, and
        ' simultaneous events by phase. The same command is executed twice below.
        Sta = New OleDb.OleDbCommand(Q & " ORDER BY T_Stamp,StartMili,Phase ASC", MyAnalyzes.DbConnection)

        'pogledamo koliko
        DS = Sta.ExecuteReader
        ' The first pass only counts rows, so the grid can be sized in one call and then filled by
        ' index.
        Do While DS.Read
            LineCounter += 1
        Loop
        DS.Close()

        'izris v grid
        Me.Rows.Clear()
        ' The guard is needed because adding zero rows in one call throws.
        If LineCounter > 0 Then Me.Rows.Add(LineCounter)

        ' The second pass over the same query fills the rows that were just created, in the same
        ' order.
        DS = Sta.ExecuteReader

        ' These are worked out once from the columns the constructor chose, rather than on every
        ' row.
        ShowPhase = Me.Columns.Contains("Phase")
        ShowCode = Me.Columns.Contains("Code")
        ShowV1 = Me.Columns.Contains("Value1")
        ShowV2 = Me.Columns.Contains("Value2")
        ShowFlagging = Me.Columns.Contains("Flag")

        LineCounter = 0
        Dim ConnectionKey As Byte = 0

        ' Index 0 has no phase; indexes 1 to 3 are line-to-line labels, so phase 2 shows as "23".
        ListOfPhases = New String() {"-", "12", "23", "31"}
        ' A non-zero Q_Connect setting switches phase display from the plain number to the pair
        ' label; when the setting is absent, the plain number is shown.
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then ConnectionKey = MyAnalyzes.MemorySett.Settings("Q_Connect").Reg(1).New_ValueDec
        Do While DS.Read

            ' Millisecond columns are read separately from the Date values; objEventTimeStamp
            ' decides whether to merge them.
            EventTimeStamp = New objEventTimeStamp(CDate(DS("T_Stamp")), CShort(DS("StartMili")), CDate(DS("End")), CShort(DS("EndMili")), ModifyEndDate)

            Me.Rows(LineCounter).Cells("T_Stamp").Value = EventTimeStamp.StartTimeStamp
            Me.Rows(LineCounter).Cells("End").Value = EventTimeStamp.EndTimeStamp
            Me.Rows(LineCounter).Cells("Duration").Value = EventTimeStamp.Duration

            If ShowPhase Then
                ' A phase of 0 or less is shown as "-" in either connection mode.
                If DS("Phase") > 0 Then
                    If ConnectionKey = 0 Then
                        Me.Rows(LineCounter).Cells("Phase").Value = CStr(DS("Phase"))
                    Else
                        Me.Rows(LineCounter).Cells("Phase").Value = ListOfPhases(DS("Phase"))
                    End If
                Else
                    Me.Rows(LineCounter).Cells("Phase").Value = "-"
                End If
            End If

            If ShowCode Then
                Me.Rows(LineCounter).Cells("Code").Value = DS("Code")
            End If

            If ShowV1 Then
                Me.Rows(LineCounter).Cells("Value1").Value = DS("Value1")
            End If

            If ShowV2 Then
                Me.Rows(LineCounter).Cells("Value2").Value = DS("Value2")
            End If

            If ShowFlagging Then
                Me.Rows(LineCounter).Cells("Flag").Value = BoolToText(CBool(DS("Flag")))
            End If

            ' Statistics 1 counts dips and 2 counts swells, both from Value1 and the event
            ' duration in milliseconds; a duration of 1.5 s arrives as "1500" and is converted to
            ' 1500.
            If MyAnalyzes.QualityParams(Parameter).Statistics = 1 Then StatDip.AddDip(CSng(DS("Value1")), CLng(EventTimeStamp.Miliseconds))
            If MyAnalyzes.QualityParams(Parameter).Statistics = 2 Then StatDip.AddSwell(CSng(DS("Value1")), CLng(EventTimeStamp.Miliseconds))

            LineCounter += 1

            ' Column widths are fitted once, after the first data row, with 10 pixels of padding;
            ' later rows do not change them.
            If LineCounter = 1 Then
                For Each Kol In Columns
                    Me.AutoResizeColumn(Kol.Index, DataGridViewAutoSizeColumnMode.AllCells)
                    Kol.Width += 10
                Next
            End If

        Loop
        DS.Close()
        ' Closes the connection that was opened above if it had been closed.
        MyAnalyzes.DbConnection.Close()

        'dodajmo se statistiko
        '---------------------

        If MyAnalyzes.QualityParams(Parameter).Statistics > 0 Then

            ' GetCounter returns a two-dimensional table: its row i goes to statistics row i, and
            ' its column j goes to cell j+1, because cell 0 holds the row label.
            Dim StatVar = StatDip.GetCounter(MyAnalyzes.QualityParams(Parameter).Statistics)

            For i = 0 To UBound(StatVar, 1)
                For j = 0 To UBound(StatVar, 2)
                    GridStatistics.Rows(i).Cells(j + 1).Value = StatVar(i, j)
                Next
            Next

        End If

        OznaciGradnik(Me)

        Return Fmt(LineCounter)

    End Function

    ''' <summary>
    ''' Right-click opens a one-item Copy menu, built fresh each time, and only when the grid has
    ''' rows.
    ''' </summary>
    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If Me.RowCount = 0 Then Exit Sub

        Dim cms As New ContextMenuStrip

        cms.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))

        cms.Show(Me, e.Location)

    End Sub

    ''' <summary>
    ''' Copies the selected cells with their column headers. Any exception is swallowed, and Finally
    ''' always restores the cursor.
    ''' </summary>
    Private Sub CopyGrid()

        MDIForm1.Cursor = Cursors.WaitCursor

        Try

            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.SetDataObject(Me.GetClipboardContent())

        Catch
        Finally
            MDIForm1.Cursor = Cursors.Default
        End Try

    End Sub


End Class

''' <summary>
''' Holds an event's start and end, optionally replacing each Date's millisecond part with a
''' separate millisecond count. It exposes formatted start, end and duration strings, plus the
''' duration in milliseconds.
''' </summary>
Public Class objEventTimeStamp

    Private StartDate As Date
    Private EndDate As Date
    Private StartMiliSeconds As Short
    Private EndMiliSeconds As Short
    ''' <summary>
    ''' When True, the separate millisecond values replace the Dates' own milliseconds and also
    ''' appear in every formatted string.
    ''' </summary>
    Private UseMilisecodns As Boolean
    ''' <summary>
    ''' End minus start, computed once in the constructor from the adjusted dates.
    ''' </summary>
    Private Diff As TimeSpan

    Public Sub New(ByVal newStartDate As Date, ByVal newStartMiliSeconds As Short, ByVal newEndDate As Date, ByVal newEndMiliSeconds As Short, ByVal newUseMilisecodns As Boolean)

        StartDate = newStartDate
        EndDate = newEndDate
        UseMilisecodns = newUseMilisecodns
        StartMiliSeconds = newStartMiliSeconds
        EndMiliSeconds = newEndMiliSeconds

        If UseMilisecodns Then
            ' Subtracting the Date's own milliseconds and adding the stored count sets the exact
            ' value: a Millisecond of 100 with StartMiliSeconds 250 adds 150 ms.
            StartDate = StartDate.AddMilliseconds(-StartDate.Millisecond + StartMiliSeconds)
            EndDate = EndDate.AddMilliseconds(-EndDate.Millisecond + EndMiliSeconds)
        End If
        ' Diff can be negative if End precedes start; Duration shows its absolute value, but
        ' Miliseconds keeps the sign.
        Diff = EndDate.Subtract(StartDate)

    End Sub

    Private Function FormatTimeStamp(ByVal TimeStamp As Date, ByVal MiliSeconds As Short) As String
        ' The date part is converted to text by the current culture, then followed by two spaces
        ' and a 24-hour time.
        Dim ReturnValue As String = TimeStamp.Date & "  " & Format(TimeStamp, "HH:mm:ss")
        ' The millisecond count comes from the argument, padded to three digits, so 7 shows as
        ' "007".
        If UseMilisecodns Then ReturnValue = ReturnValue & MilisecSeparator & Format(MiliSeconds, "000")
        Return ReturnValue

    End Function

    Public ReadOnly Property StartTimeStamp As String
        Get
            Return FormatTimeStamp(StartDate, StartMiliSeconds)
        End Get
    End Property

    Public ReadOnly Property EndTimeStamp As String
        Get
            Return FormatTimeStamp(EndDate, EndMiliSeconds)
        End Get
    End Property

    ''' <summary>
    ''' Uses the absolute span and adds a day prefix only when it reaches a full day: 26 h 3 min
    ''' gives "1.02:03:00", while 2 h 3 min gives "02:03:00".
    ''' </summary>
    Public ReadOnly Property Duration As String
        Get

            If UseMilisecodns Then
                If Diff.Duration.Days > 0 Then
                    ' The backslash makes the separator's first character a literal inside the
                    ' custom TimeSpan format; fff gives three-digit milliseconds.
                    Return Diff.Duration.ToString("d\.hh\:mm\:ss\" & MilisecSeparator & "fff")
                Else
                    Return Diff.Duration.ToString("hh\:mm\:ss\" & MilisecSeparator & "fff")
                End If
            Else
                If Diff.Duration.Days > 0 Then
                    Return Diff.Duration.ToString("d\.hh\:mm\:ss")
                Else
                    Return Diff.Duration.ToString("hh\:mm\:ss")
                End If
            End If

        End Get
    End Property

    ''' <summary>
    ''' Returns the total milliseconds as text, which may include a fraction; RefreshGrid converts
    ''' it with CLng for the statistics.
    ''' </summary>
    Public ReadOnly Property Miliseconds As String
        Get
            Return CStr(Diff.TotalMilliseconds)
        End Get
    End Property

End Class

''' <summary>
''' A table of dip or swell counters whose first column holds row labels. Its selection colours
''' match the normal colours, and selection is cleared after each interaction, so nothing ever
''' appears highlighted.
''' </summary>
Public Class objQualityEventsStatisticsGrid
    Inherits DataGridView

    ''' <summary>
    ''' Statistics 1 gives six value columns and five rows, and 2 gives four columns and two rows;
    ''' any other value leaves only the label column and no rows.
    ''' </summary>
    Public Sub New(ByVal Statistics As Byte)

        Dim i As Byte

        Me.Dock = DockStyle.Fill
        Me.BackgroundColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
        Me.BorderStyle = BorderStyle.None

        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToResizeRows = False
        Me.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.MultiSelect = True
        Me.SelectionMode = DataGridViewSelectionMode.CellSelect     ' način označevanja

        Me.RowHeadersVisible = False
        Me.RowTemplate.Height = 18
        Me.ShowCellToolTips = False
        ' Making the selection colours equal to the normal colours hides any selection that
        ' briefly exists.
        Me.DefaultCellStyle.SelectionBackColor = Me.DefaultCellStyle.BackColor
        Me.DefaultCellStyle.SelectionForeColor = Me.DefaultCellStyle.ForeColor

        Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        Me.Columns.Add(New objGridTextColumn("Statistics", ResLang.GetString("Res86_Statistics"), 120, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))

        Select Case Statistics

            Case 1
                Me.Columns.Add(New objGridTextColumn("Col1", ResLang.GetString("Res86_Stat_D1"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col2", ResLang.GetString("Res86_Stat_D2"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col3", ResLang.GetString("Res86_Stat_D3"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col4", ResLang.GetString("Res86_Stat_D4"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col5", ResLang.GetString("Res86_Stat_D5"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col6", ResLang.GetString("Res86_Stat_D6"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))

                Me.Rows.Add(5)
                For i = 0 To 4
                    ' Because + binds tighter than &, i + 1 is added first, so the row labels use
                    ' resource keys ending in 1 to 5.
                    Me.Rows(i).Cells(0).Value = ResLang.GetString("Res86_Stat_DR" & i + 1)
                Next

            Case 2
                Me.Columns.Add(New objGridTextColumn("Col1", ResLang.GetString("Res86_Stat_S1"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col2", ResLang.GetString("Res86_Stat_S2"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col3", ResLang.GetString("Res86_Stat_S3"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))
                Me.Columns.Add(New objGridTextColumn("Col4", ResLang.GetString("Res86_Stat_S4"), 100, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewColumnSortMode.NotSortable, False))

                Me.Rows.Add(2)
                For i = 0 To 1
                    Me.Rows(i).Cells(0).Value = ResLang.GetString("Res86_Stat_SR" & i + 1)
                Next

        End Select

        ' Clears the selection the grid makes when it is first populated.
        Me.ClearSelection()

    End Sub

    ''' <summary>
    ''' Entering a cell would select it, so the selection is dropped straight away.
    ''' </summary>
    Private Sub Grid_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellEnter
        Me.ClearSelection()
    End Sub

    ''' <summary>
    ''' Clearing again after a mouse release drops selections made by clicking or dragging.
    ''' </summary>
    Private Sub Grid_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Me.CellMouseUp
        Me.ClearSelection()
    End Sub

    ''' <summary>
    ''' Right-click opens a one-item Copy menu, built fresh each time, and only when the grid has
    ''' rows.
    ''' </summary>
    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        If Me.RowCount = 0 Then Exit Sub

        Dim cms As New ContextMenuStrip

        cms.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf CopyGrid), "Copy"))

        cms.Show(Me, e.Location)

    End Sub

    ''' <summary>
    ''' Selection is always empty, so the method selects everything to give GetClipboardContent the
    ''' whole table, then clears it in Finally even if copying fails.
    ''' </summary>
    Private Sub CopyGrid()

        MDIForm1.Cursor = Cursors.WaitCursor
        Me.SelectAll()

        Try
            Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.SetDataObject(Me.GetClipboardContent())
        Catch
        Finally
            Me.ClearSelection()
            MDIForm1.Cursor = Cursors.Default
        End Try

    End Sub

End Class

''' <summary>
''' A text column whose name, header, width, sort mode, freezing and alignments are all set at
''' construction; the name is the key that row cells are addressed by.
''' </summary>
Public Class objGridTextColumn
    Inherits DataGridViewTextBoxColumn

    Sub New(ByVal newName As String, ByVal newText As String, ByVal newWidth As Short, ByVal HeaderCellAlignment As DataGridViewContentAlignment, ByVal CellAlignment As DataGridViewContentAlignment, ByVal newSortMode As Windows.Forms.DataGridViewColumnSortMode, ByVal newFrozen As Boolean)

        Me.Name = newName
        Me.HeaderText = newText
        Me.Width = Math.Max(newWidth, Me.MinimumWidth) ' Mono throws below MinimumWidth, .NET sets the minimum
        Me.SortMode = newSortMode
        Me.Frozen = newFrozen
        Me.HeaderCell.Style.Alignment = HeaderCellAlignment
        Me.DefaultCellStyle.Alignment = CellAlignment

    End Sub

End Class

''' <summary>
''' The same setup as objGridTextColumn, applied to a link column.
''' </summary>
Public Class objGridLinkColumn
    Inherits DataGridViewLinkColumn

    Sub New(ByVal newName As String, ByVal newText As String, ByVal newWidth As Short, ByVal HeaderCellAlignment As DataGridViewContentAlignment, ByVal CellAlignment As DataGridViewContentAlignment, ByVal newSortMode As Windows.Forms.DataGridViewColumnSortMode, ByVal newFrozen As Boolean)

        Me.Name = newName
        Me.HeaderText = newText
        Me.Width = Math.Max(newWidth, Me.MinimumWidth) ' Mono throws below MinimumWidth, .NET sets the minimum
        Me.SortMode = newSortMode
        Me.Frozen = newFrozen
        Me.HeaderCell.Style.Alignment = HeaderCellAlignment
        Me.DefaultCellStyle.Alignment = CellAlignment

    End Sub

End Class

''' <summary>
''' A label that fills its container, with the given text, colour, font and alignment.
''' </summary>
Public Class objPanelLabel
    Inherits Label

    Public Sub New(ByVal newText As String, ByVal newColor As Color, ByVal newFont As Font, ByVal Alignment As ContentAlignment)

        Me.Text = newText
        Me.ForeColor = newColor
        Me.Font = newFont
        Me.Dock = DockStyle.Fill
        Me.TextAlign = Alignment

    End Sub

End Class
