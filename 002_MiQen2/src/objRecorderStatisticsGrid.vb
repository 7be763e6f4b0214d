''' <summary>
''' Shows statistics in a read-only, full-row-select grid that fills its container. A right-click
''' builds a new menu with a single Copy item, but only when the grid has rows. Copying clears the
''' clipboard and puts the selected cells there with header text included, while frmGrafAnalize
''' shows a wait cursor. Any clipboard exception is swallowed, and the Finally block restores the
''' default cursor.
''' </summary>
Public Class objRecorderStatisticsGrid
    Inherits DataGridView

    Public Sub New()
        Dock = DockStyle.Fill

        BackgroundColor = System.Drawing.Color.FromKnownColor(KnownColor.Window)
        BorderStyle = Windows.Forms.BorderStyle.None
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        EditMode = DataGridViewEditMode.EditProgrammatically
        MultiSelect = True
        SelectionMode = DataGridViewSelectionMode.FullRowSelect
        RowHeadersVisible = False
        RowTemplate.Height = 18
        ShowCellToolTips = False
    End Sub

    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        If RowCount = 0 Then Exit Sub

        Dim PopUpMenu As New ContextMenuStrip
        PopUpMenu.Items.Add(New ToolStripMenuItem(xb_Deklaracije.ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New EventHandler(AddressOf Me.CopyGrid), "Copy"))
        PopUpMenu.Show(Me, e.Location)
    End Sub

    Private Sub CopyGrid()
        frmGrafAnalize.Cursor = Cursors.WaitCursor
        Try
            ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            Clipboard.SetDataObject(GetClipboardContent)
        Catch
        Finally
            frmGrafAnalize.Cursor = Cursors.Default
        End Try
    End Sub

End Class
