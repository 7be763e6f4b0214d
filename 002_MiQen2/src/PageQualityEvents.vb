''' <summary>
''' Shows the quality events of one parameter from a quality report as a panel of stacked rows.
''' ShowEvents rebuilds the panel on every call: a title row, a filter toolbar, an optional
''' statistics grid, and the events grid, which takes the remaining height. The toolbar's close
''' button and filter combo are rebound to the WithEvents fields, so their events reach this panel.
''' A filter change asks the events grid to reload from the report's table and writes the returned
''' text into the toolbar's events label. The second class builds that toolbar and picks the filter
''' choices from the parameter's flagging and multi-phase flags and the report style.
''' </summary>
Public Class objPageQualityEvents : Inherits objPanel


#Region "Objects"

    Private WithEvents btnClose As Windows.Forms.ToolStripButton
    Private WithEvents cmbFilter As Windows.Forms.ToolStripComboBox
    Private TableName As String
    Private Parameter As Byte
    Private QualityReportStyle As Byte
    Dim FilterToolbar As objQualityEventsFilterToolbar
    Dim GridEvents As objQualityEventsGrid
    Dim GridStatistics As objQualityEventsStatisticsGrid

#End Region

    ''' <summary>
    ''' Hidden until ShowEvents; the title and the filter toolbar take the first two rows.
    ''' </summary>
    Public Sub New(ByVal newQualityReportStyle As Byte)
        MyBase.New("PanelEvents", {25, 25}, {1, 1}, {100}, {2})
        QualityReportStyle = newQualityReportStyle
        Me.Visible = False
    End Sub

    Public Sub ShowEvents(ByVal QualityReport As objQualityReport, ByVal NewParameter As Byte)
        Parameter = NewParameter
        ' The events are in the table of the memory part of type 3, which the report has found.
        TableName = QualityReport.TableName

        ' Disposing a child also removes it from Controls, so index 0 moves on each pass until the
        ' collection is empty.
        While Controls.Count > 0
            Controls(0).Dispose()
        End While
        Controls.Clear()
        ' Cuts the layout back to the title and toolbar rows, so repeated calls do not pile up
        ' rows from earlier reports.
        RowCount = 2

        While RowStyles.Count > 2
            RowStyles.RemoveAt(RowStyles.Count - 1)
        End While

        Controls.Add(New objPanelLabel(QualityReport.Params(Parameter).Text & ",  " & QualityReport.StartDate.Date & " - " & QualityReport.EndDate.Date, Color.CornflowerBlue, New Font("Tahoma", 10, FontStyle.Bold), ContentAlignment.MiddleLeft))

        FilterToolbar = New objQualityEventsFilterToolbar(MyAnalyzes.QualityParams.Item(Parameter).Flagging, MyAnalyzes.QualityParams.Item(Parameter).MultiPhasePosition <> 0, QualityReport.QualityReportStyle)
        ' Rebinding the WithEvents fields moves the Handles clauses below onto the new toolbar's
        ' controls, away from the disposed ones.
        btnClose = FilterToolbar.btnClose
        cmbFilter = FilterToolbar.cmbFilter

        Controls.Add(FilterToolbar)
        ' The toolbar row is sized to the toolbar's own height plus one pixel.
        RowStyles.Item(1).Height = FilterToolbar.Height + 1

        ' 2018-12-21, Statistika
        If MyAnalyzes.QualityParams.Item(Parameter).Statistics > 0 Then
            ' The statistics row is added with height 0 and sized once the grid exists.
            RowCount += 1
            RowStyles.Add(New RowStyle(SizeType.Absolute, 0))
            GridStatistics = New objQualityEventsStatisticsGrid(MyAnalyzes.QualityParams.Item(Parameter).Statistics)
            Controls.Add(GridStatistics)
            ' The height fits the grid exactly: for example, 3 rows of 22 px plus a 23 px header
            ' plus 1 gives 90. The grid must have at least one row for Rows.Item(0).
            RowStyles.Item(RowCount - 1).Height = GridStatistics.RowCount * GridStatistics.Rows.Item(0).Height + GridStatistics.ColumnHeadersHeight + 1
        End If

        RowCount += 1
        ' The events grid gets a 100 % row, so it fills whatever height the fixed rows leave.
        RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        GridEvents = New objQualityEventsGrid(Parameter, QualityReport.StartDate, QualityReport.EndDate, QualityReportStyle)
        Controls.Add(GridEvents)

        Me.Visible = True

        ' Setting the index raises SelectedIndexChanged, which does the first load. This is why
        ' both grids must exist first. The toolbar always holds at least one choice, so index 0 is
        ' valid.
        FilterToolbar.cmbFilter.SelectedIndex = 0

    End Sub

    Private Sub FilterToolbar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        On Error GoTo ErrorHandler

        MDIForm1.Cursor = Cursors.WaitCursor
        ' The late-bound Key is the ComboItem key of the chosen filter (0, 1, 10 or 11). It tells
        ' RefreshGrid which events to list.
        FilterToolbar.lblEvents.Text = GridEvents.RefreshGrid(TableName, sender.Selecteditem.Key, Parameter, GridStatistics)
        MDIForm1.Cursor = Cursors.Default
        Exit Sub

' Restores the cursor before the error is reported, so a failed reload does not leave the wait
' cursor showing.
ErrorHandler:
        MDIForm1.Cursor = Cursors.Default
        Errors.MsgNapakaOdpri(Err.Number, Err.Description, Err.Source)
        Exit Sub
    End Sub

    Private Sub ToolStrip_btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Only hides the panel. Its grids stay until the next ShowEvents rebuilds them.
        Me.Visible = False
    End Sub


End Class
''' <summary>
''' Toolbar for the events panel: filter combo, events count label and close button, laid out
''' between separators.
''' </summary>
Public Class objQualityEventsFilterToolbar : Inherits ToolStrip

#Region "Properties"

    Public WithEvents btnClose As New ToolStripButton(ResLang.GetString("Res11_Button_03"))
    Public WithEvents cmbFilter As New ToolStripComboBox()
    Public WithEvents lblEvents As ToolStripStatusLabel

#End Region


    Public Sub New(ByVal Flagging As Boolean, ByVal MultiPhaseEvents As Boolean, ByVal QualityReportStyle As Byte)
        MyBase.New()
        Me.ShowItemToolTips = False
        Me.GripStyle = ToolStripGripStyle.Hidden

        ' A fixed 200 px DropDownList, so only the listed filters can be chosen.
        cmbFilter.AutoSize = False
        cmbFilter.Width = 200
        cmbFilter.DropDownStyle = ComboBoxStyle.DropDownList

        Items.Add(New ToolStripSeparator())

        Items.Add(New ToolStripStatusLabel(ResLang.GetString("Res23_Filter") & ": "))
        Items.Add(cmbFilter)

        Items.Add(New ToolStripSeparator())

        Items.Add(New ToolStripStatusLabel(ResLang.GetString("Res85_Events") & ": "))
        lblEvents = New ToolStripStatusLabel("0")
        Items.Add(lblEvents)
        Items.Add(New ToolStripSeparator())

        Items.Add(btnClose)
        Items.Add(New ToolStripSeparator())

        ' Keys 0 and 1 come with flagging, and keys 10 and 11 with multi-phase events. Keys 1 and
        ' 11 appear only in report style 2. For example, flagging plus multi-phase in style 2
        ' gives 0, 1, 10 and 11. Multi-phase alone in style 1 gives 0 and 10.
        cmbFilter.Items.Clear()
        If Flagging Then
            cmbFilter.Items.Add(New ComboItem(0, ResLang.GetString("Res86_EventsAll")))
            If QualityReportStyle = 2 Then cmbFilter.Items.Add(New ComboItem(1, ResLang.GetString("Res86_EventsNonFlagged")))
        End If

        If MultiPhaseEvents Then
            If Not Flagging Then cmbFilter.Items.Add(New ComboItem(0, ResLang.GetString("Res86_EventsAll")))
            cmbFilter.Items.Add(New ComboItem(10, ResLang.GetString("Res86_EventsPhase")))
            If QualityReportStyle = 2 Then cmbFilter.Items.Add(New ComboItem(11, ResLang.GetString("Res86_EventsMultiPhase")))
        End If

        ' With neither flag set, the "all" choice is still added, so the list is never empty.
        If cmbFilter.Items.Count = 0 Then cmbFilter.Items.Add(New ComboItem(0, ResLang.GetString("Res86_EventsAll")))
        ' A single choice leaves nothing to pick, so the combo is disabled. This happens, for
        ' example, in style 1 with flagging only.
        If cmbFilter.Items.Count = 1 Then
            cmbFilter.Enabled = False
        Else
            cmbFilter.Enabled = True
        End If

    End Sub


End Class
