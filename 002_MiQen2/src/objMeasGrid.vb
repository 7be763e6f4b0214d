' Read-only, unselectable grid of measurement rows whose column count and widths follow the page
' info passed in. The constructor stores the key and page info, creates the columns, then styles
' them. Right-click opens the same menus as the harmonic chart.
Imports System.Windows.Forms.DataVisualization.Charting


Public Class objMeasGrid
    Inherits DataGridView

    Dim Key As String
    Dim PageInfo As objPageInfo

    Public Sub New(ByVal newKey As String, ByVal newPageInfo As objPageInfo)

        Name = "Grid"
        Key = newKey
        PageInfo = newPageInfo

        ' Resetting to 0 first drops any existing columns before Cols new ones are created.
        ColumnCount = 0
        ColumnCount = PageInfo.Cols

        GridStyleIni()

    End Sub

    Private Sub GridStyleIni()

        BackgroundColor = Color.FromKnownColor(KnownColor.Window)
        BorderStyle = BorderStyle.None
        RowTemplate.Height = 20
        Dock = DockStyle.Fill
        EditMode = DataGridViewEditMode.EditProgrammatically
        MultiSelect = False
        RowHeadersVisible = False
        AllowUserToResizeColumns = False
        AllowUserToResizeRows = False
        ColumnHeadersVisible = False

        ' Starts as zeros sized to Cols, and known styles replace it with a fixed width table.
        Dim Width(PageInfo.Cols - 1) As Short
        Dim I As Byte

        Select Case PageInfo.Style
            Case "Meas"
                Width = {225, 130, 130, 130, 130, 130}
                ' Eight-column Meas pages use narrower columns, and other counts take the
                ' six-entry table.
                If PageInfo.Cols = 8 Then Width = {205, 95, 95, 95, 95, 95, 95, 95}
            Case "Alarms"
                Width = {250, 150, 150}
            Case "Quality"
                If PageInfo.Cols = 7 Then
                    Width = {180, 115, 115, 115, 95, 95, 150}
                Else
                    Width = {200, 130, 130, 130, 120, 165}
                End If
        End Select

        For I = 0 To PageInfo.Cols - 1
            ' Columns beyond the width table keep their default width and alignment.
            If I > UBound(Width) Then Exit Sub

            Columns(I).Width = Width(I)
            If I > 0 Then Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next I

    End Sub

    Private Sub Grid_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        If MyMeasurements.Simulation Then
            frmMeritve.PopupSimulation.Show(Me, e.Location)
        Else
            frmMeritve.PopUpMeassurements()
            frmMeritve.PopupGrid.Show(Me, e.Location)
        End If

    End Sub

    Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectionChanged

        ' Clearing on every change keeps any selection from showing.
        Me.ClearSelection()

    End Sub

End Class
