' Builds a quality page for one table name and report style: a main panel holding, in order, the
' report grid, a strip with a label and a create-report button, and the parameter grid. Reports
' are loaded into QualityReports, listed in the report grid, and the top row is selected so the
' parameter grid opens on that report. Entering another report row looks the report up by the
' row's Tag and refreshes the parameter grid, which also resizes the panel to fit. Clicking the
' Details link of a parameter row hands the selected report and that row's parameter key to
' PanelEvents.
Imports System.Windows.Forms
Imports System.Drawing

Public Class objPageQuality
Public PanelMain As objPanel
Public PanelEvents As objPageQualityEvents
''' <summary>
''' Passed to both grids and to PanelEvents; in the parameter grid, style 2 adds a multi-phase L0
''' column.
''' </summary>
Public QualityReportStyle As Byte 'Da ali je to en ali dva reporta
Public QualityReports As objQualityReports
Private WithEvents ReportGridView As objQualityReportGridView
Private WithEvents ParamGridView As objQualityParamGridView
Private WithEvents TableName As String
''' <summary>
''' Key and row index of the report whose parameters are shown; both change on every RowEnter.
''' </summary>
Public SelectedReportKey As String = ""
Public SelectedReportIndex As Short

    Public Sub New(ByVal newTableName As String, ByVal newQualityReportStyle As Byte)
        TableName = newTableName
        QualityReportStyle = newQualityReportStyle

        'Kreiraj panel - 3 vrstice
        PanelMain = New objPanel("MainPanel", _
                                                      {100, 35, 300}, {2, 1, 1}, _
                                                      {100}, {2})

        PanelEvents = New objPageQualityEvents(QualityReportStyle) 'Dolocim kater dogodek bom klical

        'Kreiraj grid za parametre
        ParamGridView = New objQualityParamGridView(TableName, newQualityReportStyle)

        'Kreiraj grid za poročila
        ReportGridView = New objQualityReportGridView(TableName, QualityReportStyle)
        ' Reports must be loaded before AddToList fills the grid and before the button is given
        ' their count.
        QualityReports = New objQualityReports(TableName, QualityReportStyle)
        ReportGridView.AddToList(QualityReports)
        PanelMain.Controls.Add(ReportGridView)

        'Button + label
        'Label
        Dim StandardLabel As String = ""
        ' The standard's text joins the label only when the first register of the Q_Standard
        ' setting is above zero; Trim removes spaces left by empty parts.
        If CDbl(MyAnalyzes.MemorySett.Settings("Q_Standard").Reg(1).New_ValueDec) > 0 Then StandardLabel = MyAnalyzes.MemorySett.Settings("Q_Standard").Text
        Dim PanelLabelButton As New objPanel("PanelLabelButton", {100}, {2}, {717, 200}, {1, 1})
        PanelLabelButton.Controls.Add(New objPanelLabel(Trim(ResLang.GetString("Res85_MonitoringParams") & " " & StandardLabel & " " & MyAnalyzes.InfoPrint.NonDefault), _
                                                    Color.CornflowerBlue, New Font("Tahoma", 10, FontStyle.Bold), ContentAlignment.MiddleLeft)) 'Dodam label
        'En button paramers
        PanelLabelButton.Controls.Add(New objReportButton(ResLang.GetString("Res11_Button_CreateReport"), QualityReports.Reports.Count))
        PanelMain.Controls.Add(PanelLabelButton) 'Naris v drugi vrstici

        PanelMain.Controls.Add(ParamGridView)

        'Refresh Grid
        If QualityReports.Reports.Count > 0 Then
            ' AddToList inserts each report at the top, so row 0 holds the report enumerated last.
            ReportGridView.Rows(0).Selected = True
            SelectedReportKey = ReportGridView.Rows(0).Tag
            SelectedReportIndex = 0
            ParamGridView.RefreshGrid(QualityReports.Reports(SelectedReportKey), PanelMain)
        End If

    End Sub

    Private Sub ReportGrid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles ReportGridView.RowEnter
        'selected row
        SelectedReportKey = ReportGridView.Rows(e.RowIndex).Tag
        SelectedReportIndex = e.RowIndex

        'Refresh grid
        ParamGridView.RefreshGrid(QualityReports.Reports(SelectedReportKey), PanelMain)
    End Sub

    Private Sub ParamGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles ParamGridView.CellContentClick
        ' Only the last column, the Details link, reacts, and only on data rows; a header click
        ' has RowIndex -1.
        If e.ColumnIndex <> ParamGridView.ColumnCount - 1 Or e.RowIndex = -1 Then Exit Sub 'Sem prisel do sem
        ' The report comes from the report grid's selected row, which is at most one because that
        ' grid disallows multi-select.
        PanelEvents.ShowEvents(QualityReports.Reports(ReportGridView.SelectedRows(0).Tag), ParamGridView.Rows(e.RowIndex).Tag)
    End Sub

End Class
