' Shows device settings as a tree of groups beside a two-column grid of names and values, and lets
' the user edit values through controls laid over the value cell. Selecting a tree node starts the
' StartTreeClick timer, and its tick fills the grid from MySettings.Settings through
' SettingGridLoad. When a row is entered, PositionEditControl picks the overlay (a framed combo, a
' text box or a button) and places it, and then StartEdit fills it and shows it. These two calls
' must run in that order, because StartEdit uses the EditControl and EditFrame fields that
' PositionEditControl sets. PrenosVrednosti commits input: it writes registers back into
' MySettings, recolours the row and runs the setting's follow-up actions.
Imports System.Drawing.Color

Public Class frmNastavitve
    ''' <summary>
    ''' Control now laid over the value cell of the current row (EditCmb, EditCmbText, EditTxt or
    ''' EditCmd), or Nothing when the row's setting is not editable.
    ''' </summary>
    Dim EditControl As Control
    ''' <summary>
    ''' Panel that wraps a combo overlay. It is Nothing for the text box and the button, and then
    ''' the control itself is shown and hidden.
    ''' </summary>
    Dim EditFrame As Panel
    ''' <summary>
    ''' Fore colour of a value cell whose setting IsChanged reports as changed. SettingGridLoad,
    ''' SettingGridRefresh and PrenosVrednosti use it.
    ''' </summary>
    Dim BarvaOznaka As System.Drawing.Color = FromKnownColor(KnownColor.Blue)
    ''' <summary>
    ''' Fore colour for value cells of settings that have no edit control or have EditEnable off. It
    ''' is applied after the changed colour, so it overrides it.
    ''' </summary>
    Dim BarvaDisabled As System.Drawing.Color = FromKnownColor(KnownColor.GrayText)
    ''' <summary>
    ''' Row the overlay was last prepared for. StartEdit skips refilling when asked for this same
    ''' row, and -1 forces the next call to rebuild.
    ''' </summary>
    Dim CurentEditRow As Integer = -1
    ''' <summary>
    ''' Set by the Validating handlers of EditTxt and EditCmbText. PrenosVrednosti writes text
    ''' entries into the settings only while it is True.
    ''' </summary>
    Dim ValidatedText As Boolean = False
    ''' <summary>
    ''' The grid's original selection colours, captured in Load. CellMouseDown overwrites the
    ''' DefaultCellStyle selection colours for header rows, and these fields put them back.
    ''' </summary>
    Dim SelectionBackColor, SelectionForeColor As System.Drawing.Color

    Private Sub frmNastavitve_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each time the form is activated, its name is published to the MDI parent as the active
        ' child.
        MDIForm1.ActiveChildName = "frmNastavitve"
        ZakleniToolbarMDI()
    End Sub

    Private Sub frmNastavitve_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The question is asked only when MySettings reports unsaved changes. Answering No cancels
        ' the close; any other answer lets the form close.
        If MySettings.Changes Then
            ' If the active MDI child is the print preview, it is closed before the question is
            ' shown.
            If MDIForm1.ActiveMdiChild.Name = "frmPrintPreview" Then
                frmPrintPreview.Close()
            End If
            If MsgSettingsNotSaved(lblSettInfo.Text) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmNastavitve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        LoadResStrings(Me)
        lblJumpers.Text = ResLang.GetString("Res50_AnOutput_Jumpers")
        Me.Tree1.Width = 250
        Me.Split1.Width = 654

        SelectionBackColor = Grid1.DefaultCellStyle.SelectionBackColor
        SelectionForeColor = Grid1.DefaultCellStyle.SelectionForeColor

        'Column set
        Grid1.Columns("Nastavitev").Width = 300
        ' The value column fills the rest of the 654-pixel split beside the 300-pixel name column,
        ' less a vertical scroll bar and a 5-pixel margin. With a 17-pixel scroll bar the width is
        ' 354 - 17 - 5 = 332.
        Grid1.Columns("Vrednost").Width = 354 - SystemInformation.VerticalScrollBarWidth - 5
        Grid1.Columns("Nastavitev").HeaderText = ResLang.GetString("Res14_frmSettings_01")
        Grid1.Columns("Vrednost").HeaderText = ResLang.GetString("Res14_frmSettings_02")
        ' Row and header heights come from EditCmb, so the combo overlay covers exactly one row.
        Grid1.RowTemplate.Height = EditCmb.Height - 1
        Grid1.ColumnHeadersHeight = EditCmb.Height - 1

        'TextBox settings - border style
        EditTxt.BorderStyle = BorderStyle.None

        'Populate Popup menu
        NapolniMenu()

        'Text for read more info
        InfoLink.Text = ">> " & ResLang.GetString("Res14_frmSettings_ReadMore")
    End Sub

    ''' <summary>
    ''' Entry point for showing a settings source. It rebuilds the tree, puts the source text in
    ''' lblSettInfo and selects the Type node. That node's AfterSelect starts the timer that loads
    ''' the grid.
    ''' </summary>
    Public Sub ShowSettings(ByVal Source As String)
        'Add nodes to the tree
        MySettings.TreeAddNodes()

        'Settings info
        lblSettInfo.Text = Source

        ' If ToolStrip2 is still visible, the tree and split have not been shown yet. This block
        ' swaps them in once, and later calls skip it.
        If ToolStrip2.Visible Then 'Prvič 
            ToolStrip2.Visible = False
            PictureToolStrip.Visible = False
            Tree1.Visible = True
            Split1.Visible = True
        End If

        'Tree node selection
        Tree1.Nodes("Type").EnsureVisible()
        Tree1.SelectedNode = Tree1.Nodes("Type")
        Me.BringToFront()
        OznaciGradnik(Tree1)
    End Sub

    ''' <summary>
    ''' OpenSettings runs under the MDI parent's wait cursor, and the cursor is restored only after
    ''' the call returns.
    ''' </summary>
    Private Sub cmdOpenSett_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenSett.Click
        MDIForm1.Cursor = Cursors.WaitCursor
        OpenSettings() 'Branje nastavitev iz datoteke
        MDIForm1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks RefreshCommunication for a ReadSettings run, with this form's wait cursor shown while
    ''' the call is in progress.
    ''' </summary>
    Private Sub cmdReadSett_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReadSett.Click
        Me.Cursor = Cursors.WaitCursor
        RefreshCommunication("ReadSettings", True, "")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmNastavitve_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Resize controls to form width
        lblSettInfo.Width = ToolStrip1.Width - ToolStripLabel2.Width - ToolStripLabel3.Width - 5
        lblSettInfo.Height = ToolStripLabel3.Height

        'Jumpers
        picJumpers.Left = Panel1.Width - picJumpers.Width - 150
        ' The jumper picture stays 150 pixels from Panel1's right edge, and its label sits 3
        ' pixels to its left.
        lblJumpers.Left = picJumpers.Left - lblJumpers.Width - 3
    End Sub

    ''' <summary>
    ''' Group header rows have a bold name cell. Entering one drops the selection, so the header is
    ''' never highlighted. For other rows the name cell is painted in the selection colours by hand.
    ''' Entering the value column always clears the selection, because the overlay covers that cell.
    ''' </summary>
    Private Sub Grid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellEnter
        'For ImportField or SD trigger just the first cell is selected!
        On Error Resume Next

        'Exception with bolded cell (Group)
        If Not IsNothing(Grid1.Rows(e.RowIndex).Cells(0).Style.Font) Then
            ' Rows whose name cell has no font of its own are skipped. SettingGridLoad sets a font
            ' on every row it fills.
            If Grid1.Rows(e.RowIndex).Cells(0).Style.Font.Bold Then 'Is bolded setting
                Grid1.ClearSelection()
            Else
                Grid1.Rows(e.RowIndex).Cells(0).Style.BackColor = Grid1.DefaultCellStyle.SelectionBackColor
                Grid1.Rows(e.RowIndex).Cells(0).Style.ForeColor = Grid1.DefaultCellStyle.SelectionForeColor
            End If
        End If

        'Text columns
        If e.ColumnIndex = 1 Then Grid1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Undoes CellEnter. The name cell goes back to the grid background. Header rows keep the
    ''' SelectionBackColor text that SettingGridLoad gives them, and other rows get the grid fore
    ''' colour back.
    ''' </summary>
    Private Sub Grid1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellLeave
        On Error Resume Next
        If Grid1.Rows(e.RowIndex).Cells(0).Style.Font.Bold Then
            Grid1.Rows(e.RowIndex).Cells(0).Style.BackColor = Grid1.BackgroundColor
            Grid1.Rows(e.RowIndex).Cells(0).Style.ForeColor = SelectionBackColor
            Grid1.ClearSelection()
        Else
            Grid1.Rows(e.RowIndex).Cells(0).Style.BackColor = Grid1.BackgroundColor
            Grid1.Rows(e.RowIndex).Cells(0).Style.ForeColor = Grid1.ForeColor
        End If

        'Text columns
        If e.ColumnIndex = 1 Then Grid1.ClearSelection()
    End Sub

    Private Sub Grid1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Grid1.CellMouseDown
        ' Right clicks return at once and leave the selection colours alone, while Grid1_MouseDown
        ' shows the popup menu.
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub

        'Exeption: on right click change cursor position
        'Silent error if ComboBox is selected in Popup menu
        On Error Resume Next
        ' For a header row, the default selection colours are changed to match the row's normal
        ' look (background fill, SelectionBackColor text). For other rows the saved selection
        ' colours are restored and also copied onto the name cell.
        If Grid1.Rows(e.RowIndex).Cells(0).Style.Font.Bold Then
            Grid1.DefaultCellStyle.SelectionBackColor = Grid1.BackgroundColor
            Grid1.DefaultCellStyle.SelectionForeColor = SelectionBackColor
            Grid1.ClearSelection()
        Else
            Grid1.DefaultCellStyle.SelectionBackColor = SelectionBackColor
            Grid1.DefaultCellStyle.SelectionForeColor = SelectionForeColor
            Grid1.Rows(e.RowIndex).Cells(0).Style.BackColor = Grid1.DefaultCellStyle.SelectionBackColor
            Grid1.Rows(e.RowIndex).Cells(0).Style.ForeColor = Grid1.DefaultCellStyle.SelectionForeColor
        End If

        'Text columns
        If e.ColumnIndex = 1 Then Grid1.ClearSelection()
    End Sub

    Private Sub Grid1_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Grid1.CellMouseUp
        'On higher resolution
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub

        On Error Resume Next
        ' Moves the current cell to the name column of the clicked row. When the row changes, this
        ' raises RowEnter, which repositions the overlay.
        Grid1.CurrentCell = Grid1.Item(0, e.RowIndex)
    End Sub

    Private Sub Grid1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid1.MouseDoubleClick
        On Error Resume Next
        ' A double click passes only a text-type overlay (EditTxt or EditCmbText) to
        ' OznaciGradnik. Combos and the button are left alone.
        If EditControl.Name = "EditTxt" Or EditControl.Name = "EditCmbText" Then OznaciGradnik(EditControl)
    End Sub

    Private Sub Grid1_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.RowEnter
        ' Placement must come before StartEdit, because StartEdit shows whichever control
        ' PositionEditControl chose for the row.
        PositionEditControl(e.RowIndex)
        StartEdit(e.RowIndex)
    End Sub

    Private Sub Grid1_RowStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles Grid1.RowStateChanged
        ' Silent Error  - Clear
        ' Silent Error - Hidden Row

        On Error Resume Next
        ' With no rows or no current cell there is nothing to place. Otherwise the overlay is
        ' placed again on the current row, for example after its displayed state changes.
        If sender.Rowcount = 0 Then Exit Sub  'Branje nastavitev na PQM analizatorju
        If IsNothing(Grid1.CurrentCell) Then Exit Sub
        PositionEditControl(Grid1.CurrentCell.RowIndex)
        StartEdit(Grid1.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Fills and shows the overlay that PositionEditControl chose for the given row, and updates
    ''' the info panel first.
    ''' </summary>
    Private Sub StartEdit(ByVal RowIndex As Integer)
        ' Same row as last time: the combo frame is only made visible again and nothing is
        ' refilled, so the current list and selection stay. A bare text box or button is not shown
        ' again here.
        If CurentEditRow = RowIndex Then
            If Not IsNothing(EditFrame) Then EditFrame.Visible = True
            Exit Sub
        End If

        InfoShow(RowIndex)      'Info
        HideEditControls()
        ' TypeName of Nothing is "Nothing", so a non-editable row matches no case. For such a row
        ' only the info and hiding steps run.
        Select Case TypeName(EditControl)
            Case "ComboBox"
                If EditControl.Name = "EditCmb" Then
                    NapolniCombo(EditControl, RowIndex)
                End If
                If EditControl.Name = "EditCmbText" Then
                    NapolniComboText(EditControl, RowIndex)
                    EditControl.Text = Grid1.Rows(RowIndex).Cells(1).Value
                End If
            Case "TextBox"
                ' The cell text is trimmed before it goes into the text box.
                EditControl.Text = Trim(Grid1.Rows(RowIndex).Cells(1).Value)
        End Select

        ' The overlay takes the cell's fore colour, so a changed or disabled value keeps its
        ' colour while it is edited. A framed combo is shown through its panel; other controls are
        ' shown directly.
        If Not IsNothing(EditFrame) Then
            EditControl.ForeColor = Grid1.Rows(RowIndex).Cells(1).Style.ForeColor
            EditFrame.Visible = True
        ElseIf Not IsNothing(EditControl) Then
            EditControl.ForeColor = Grid1.Rows(RowIndex).Cells(1).Style.ForeColor
            EditControl.Visible = True

            'Select text
            If MyApp.OMcustom.EditTextSelect AndAlso TypeName(EditControl) = "TextBox" Then
                ' A text box's content goes to OznaciGradnik only when the OMcustom EditTextSelect
                ' option is on.
                OznaciGradnik(EditControl)
            End If
        End If

        ' Recorded last, so a later call for the same row takes the early exit.
        CurentEditRow = RowIndex
    End Sub

    ''' <summary>
    ''' Hides the frames and the bare controls before StartEdit shows the one for the new row.
    ''' </summary>
    Sub HideEditControls()
        On Error Resume Next
        Frame_EditCmb.Visible = False
        Frame_EditCmbText.Visible = False
        EditTxt.Visible = False
        EditCmd.Visible = False
    End Sub

    ''' <summary>
    ''' Chooses a row's overlay from its setting's EditControl type and places it over the value
    ''' cell (column 1). The position is the cell rectangle shifted by Split1's position plus 2
    ''' pixels. For example, a cell at left 300 with Split1 at left 250 gives Left 552.
    ''' </summary>
    Private Sub PositionEditControl(ByVal RowIndex As Integer)
        Dim Rectangel As System.Drawing.Rectangle
        Dim Left, Top, Width As Integer
        Dim EditType As String

        'Eeach row has a cell value, but is empty if is not editable control
        Rectangel = Grid1.GetCellDisplayRectangle(1, RowIndex, True)
        Left = Rectangel.Left + Split1.Left + 2
        Rectangel = Grid1.GetCellDisplayRectangle(1, RowIndex, True)
        Top = Rectangel.Top + Split1.Top + 2
        Rectangel = Grid1.GetCellDisplayRectangle(1, RowIndex, True)
        Width = Rectangel.Width - 1

        On Error Resume Next
        'Visible
        If Not IsNothing(EditFrame) And Not IsNothing(Grid1.CurrentRow) Then
            ' Before the overlay is switched, the current one is shown only if the current row is
            ' on screen, so it hides when the row scrolls out of view.
            EditFrame.Visible = Grid1.CurrentRow.Displayed
        ElseIf Not IsNothing(EditControl) And Not IsNothing(Grid1.CurrentRow) Then
            EditControl.Visible = Grid1.CurrentRow.Displayed
        End If

        ' Rows without a Tag have no setting behind them and keep the previous overlay choice.
        If IsNothing(Grid1.Rows(RowIndex).Tag) Then Exit Sub
        EditType = MySettings.Settings(Grid1.Rows(RowIndex).Tag).EditControl
        ' EditEnable False turns any edit type into the non-editable case.
        If MySettings.Settings(Grid1.Rows(RowIndex).Tag).EditEnable = False Then
            EditType = ""
        End If

        Select Case EditType
            ' All combo-list types share EditCmb, and NapolniCombo later fills it according to the
            ' exact type. The combo is made 3 pixels wider than its frame.
            Case "Combo", "CmbPar", "CmbOff", "CmbMm", "CmbEn1", "CmbEn7", "CmbRecQ"
                EditControl = EditCmb
                EditFrame = Frame_EditCmb
                ' The frame is hidden while it is moved; StartEdit shows it again.
                EditFrame.Visible = False
                EditFrame.Left = Left
                EditFrame.Top = Top + 1
                EditFrame.Width = Width - 1
                EditControl.Width = Width + 2
            Case "CmbTxt"
                EditControl = EditCmbText
                EditFrame = Frame_EditCmbText
                EditFrame.Visible = False
                EditFrame.Left = Left + 1
                EditFrame.Top = Top + 2
                EditFrame.Width = Width - 2
                EditControl.Width = Width + 1
            Case "Text"
                EditControl = EditTxt
                EditFrame = Nothing
                If Not IsNothing(EditFrame) Then EditFrame.Visible = False
                ' String settings take their length limit from Max. All other text settings allow
                ' 50 characters.
                If MySettings.Settings(Grid1.Rows(RowIndex).Tag).DecodeReg = "Str" Then
                    EditTxt.MaxLength = CInt(MySettings.Settings(Grid1.Rows(RowIndex).Tag).Max)
                Else
                    EditTxt.MaxLength = 50
                End If
                EditControl.Top = Top + 3
                EditControl.Left = Left + 3
                EditControl.Width = Width - 5
            ' Empty type: nothing is shown for this row, and StartEdit's checks on EditFrame and
            ' EditControl fall through.
            Case ""
                EditControl = Nothing
                EditFrame = Nothing
            ' Any other type is edited in a separate form through the EditCmd button, which is
            ' right-aligned in the cell.
            Case Else
                EditControl = EditCmd
                EditFrame = Nothing
                EditControl.Left = Left + Width - EditControl.Width
                EditControl.Top = Top
        End Select
    End Sub

    ''' <summary>
    ''' Empties the info panel. It is called before each grid load and when a group has no rows.
    ''' </summary>
    Sub InfoHide()
        InfoName.Text = ""
        InfoText.Text = ""
        InfoPicture.Image = Nothing
        lblMinMaxPwd.Text = ""
        InfoLink.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the info panel for a row: name, tool tip, a line with limits and password level, and
    ''' the jumper picture. The row's Tag is the key into MySettings.Settings.
    ''' </summary>
    Sub InfoShow(ByVal RowIndex As Int16)
        Dim Key As String
        Dim Min, Max As Double
        Dim Text1, Text2 As String
        Dim TextToShow As String = ""
        Key = Grid1.Rows(RowIndex).Tag
        Dim DeviceType As String = MySettings.Info.DeviceTypeOM
        On Error Resume Next
        '------------------------------
        If IsNothing(Key) Then Exit Sub

        'Texts
        InfoName.Text = MySettings.Settings(Key).Name
        InfoText.Text = MySettings.Settings(Key).ToolTip
        InfoLink.Visible = False
        InfoLink.Tag = ""

        'Picture
        If InfoName.Text = "" Then
            InfoPicture.Image = Nothing
        Else
            ' A named setting shows the picture box's ErrorImage; an unnamed one shows no picture.
            InfoPicture.Image = InfoPicture.ErrorImage

            'Help on web site
            InfoLink.Left = InfoName.Left + InfoName.Width + 8

            If MyApp.OMcustom.HTML_ToolTip And MySMA.Devices(DeviceType).Manual <> "" And MySettings.Settings(Key).HelpTopic <> "" Then
            End If
        End If
        '------------------------------

        lblMinMaxPwd.Text = ""
        ' Limits and password are shown only for editable settings. For other settings the label
        ' stays empty and the jumper picture keeps its previous state.
        If MySettings.Settings(Key).EditControl = "" Or MySettings.Settings(Key).EditEnable = False Then Exit Sub

        If MySettings.Settings(Key).EditControl = "Text" Or MySettings.Settings(Key).EditControl = "CmbTxt" Then
            ' String settings show Max as a character count. Max is set here too, so this text is
            ' kept below unless Max is zero.
            If MySettings.Settings(Key).DecodeReg = "Str" Then
                Max = MySettings.Settings(Key).Max
                TextToShow = ResLang.GetString("Res01_00_Max") & ": " & MySettings.Settings(Key).Max & " " & ResLang.GetString("Res01_00_Char") & "    "
            Else

                ' For the ExpInt decodings, Min and Max are formatted directly with DecMest
                ' decimals. Other decodings first go through DecodeSimpleSettings and are used
                ' only when the result is numeric; if it is not, both stay 0.
                Select Case MySettings.Settings(Key).DecodeText
                    Case "ExpInt/10", "ExpInt/1000" 'Decode
                        Min = Fmt(MySettings.Settings(Key).Min, MySettings.Settings(Key).DecMest)
                        Max = Fmt(MySettings.Settings(Key).Max, MySettings.Settings(Key).DecMest)
                    Case Else
                        Text1 = DecodeSimpleSettings(MySettings.Settings(Key).Min, Key, MySettings, True)
                        If IsNumeric(Text1) Then
                            Min = Fmt(CDbl(Text1), MySettings.Settings(Key).DecMest)
                            Max = Fmt(CDbl(DecodeSimpleSettings(MySettings.Settings(Key).Max, Key, MySettings, True)), MySettings.Settings(Key).DecMest)
                        End If
                End Select

                TextToShow = ResLang.GetString("Res01_00_Min") & ": " & Min & "    " & ResLang.GetString("Res01_00_Max") & ": " & Max & "    "
            End If
        End If

        ' The password line appears only for settings marked Download. Devices whose gama has
        ' Pass_Type 2 show Yes instead of a level.
        If MySettings.Settings(Key).Download Then
            Text2 = ResLang.GetString("Res01_00_Password") & ": " & MySettings.Settings(Key).PasswordLevel & "    "
            If MySMA.DevGamas(MySMA.Devices(DeviceType).Gama).Pass_Type = 2 Then Text2 = ResLang.GetString("Res01_00_Password") & ": " & ResLang.GetString("Res90_010_Yes") & "    "

            'TextBox
            If Min = 0 And Max = 0 Then
                ' When both limits are 0 (a combo setting, or a decoding that gave non-numeric
                ' text), no range is shown, only the password.
                lblMinMaxPwd.Text = Text2
            Else
                lblMinMaxPwd.Text = TextToShow & Text2
            End If
        End If

        'Jumpers, Flag
        If MySettings.Settings(Key).Action2 = "Jumpers" Then
            'IO module
            ShowJumperPosition(Key, MySettings)
        Else
            ' For non-jumper settings, both the picture and its label are hidden.
            picJumpers.Visible = False
            lblJumpers.Visible = False
        End If
    End Sub

    Private Sub InfoLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles InfoLink.LinkClicked
        ' Opens the target held in the link's Tag through the operating system's default handler.
        System.Diagnostics.Process.Start(sender.Tag)
    End Sub

    ''' <summary>
    ''' Rebuilds EditCmb's items for the row's setting and selects the item whose text equals the
    ''' cell's current value; with no match nothing is selected. Rows without a key or without
    ''' DecodeText leave the list empty.
    ''' </summary>
    Private Sub NapolniCombo(ByVal Combo As Windows.Forms.ComboBox, ByVal RowIndex As Integer)
        Dim Item As ComboItem
        Dim Item1 As Object
        Dim TextAdd As String
        Dim Key As String

        ' The list is cleared before the key checks, so an early exit still leaves no items from
        ' the previous row.
        Combo.Items.Clear()
        Key = Grid1.Rows(RowIndex).Tag
        If IsNothing(Key) Then Exit Sub
        If MySettings.Settings(Key).DecodeText = "" Then Exit Sub

        'Fill combo with item
        Select Case MySettings.Settings(Key).EditControl
            Case "CmbPar"
                ' CmbPar lists analogue-output parameters from Proc100 that are enabled and whose
                ' Connection string contains the active connection code between asterisks. For
                ' example, "*2*" is used when C_Connect's register 1 is 2, and "*0*" without
                ' C_Connect. InStr returns a position, and any nonzero position counts as a match.
                Dim dt As String = "*0*"
                Dim s As KeyValuePair(Of String, sctParamP100)

                'Select_Dt byte for working connection only
                If MySettings.Settings.ContainsKey("C_Connect") Then dt = "*" & MySettings.Settings("C_Connect").Reg(1).New_ValueDec & "*"

                For Each s In MySettings.Proc100.Params
                    If s.Value.AnOutput And
                       InStr(1, s.Value.Connection, dt, CompareMethod.Binary) And
                       s.Value.Enabled Then

                        Item = New ComboItem(s.Key, s.Value.Name)
                        Combo.Items.Add(Item)

                        If Grid1.Rows(RowIndex).Cells(1).Value = Item.Text Then
                            Combo.SelectedItem = Item
                        End If
                    End If
                Next

            Case "CmbOff"
                ' CmbOff lists every whole step from Min to Max, and value 0 shows the localized
                ' Disabled text. For example, Min 0 and Max 3 give Disabled, 1, 2, 3.
                For i As Double = MySettings.Settings(Key).Min To MySettings.Settings(Key).Max
                    If i = 0 Then
                        Item = New ComboItem(0, ResLang.GetString("Res25_Disabled"))
                    Else
                        Item = New ComboItem(i, CStr(i))
                    End If
                    Combo.Items.Add(Item)

                    If Grid1.Rows(RowIndex).Cells(1).Value = Item.Text Then
                        Combo.SelectedItem = Item
                    End If
                Next

            Case "CmbMm"
                For i As Double = MySettings.Settings(Key).Min To MySettings.Settings(Key).Max

                    'With PA600
                    If i < 0 Then
                        ' Negative values keep their text but get the key 65536 + i, their 16-bit
                        ' unsigned form. For example, -5 gets key 65531.
                        Item = New ComboItem(65536 + i, CStr(i))
                    Else
                        Item = New ComboItem(i, CStr(i))
                    End If
                    Combo.Items.Add(Item)

                    If Grid1.Rows(RowIndex).Cells(1).Value = Item.Text Then
                        Combo.SelectedItem = Item
                    End If
                Next

            Case "CmbEn1" 'Energy 1 quadrant
                ' Items come prebuilt from MySMA.ComboSettings, and each dictionary entry's Value
                ' is the combo item itself.
                For Each Item1 In MySMA.ComboSettings("cbx_EnergyQ1")
                    Combo.Items.Add(Item1.Value)

                    If Grid1.Rows(RowIndex).Cells(1).Value = Item1.Value.Text Then
                        Combo.SelectedItem = Item1.Value
                    End If
                Next
            Case "CmbEn7" 'Energy 7 quadrant
                ' With InvertImpExp set, the inverted list is used instead.
                Dim CmbName As String = "cbx_EnergyQ"
                If MySettings.InvertImpExp Then CmbName = "cbx_EnergyInv"

                For Each Item1 In MySMA.ComboSettings(CmbName)
                    ' Keys above 10000 are added only when Decode_Bit accepts them, given Max
                    ' coded as 8 hex digits and the key's thousands part (12 for 12003). Smaller
                    ' keys are always added.
                    If Item1.Value.Key > 10000 Then 'Second measuring energy system
                        If Decode_Bit(CodeHex(MySettings.Settings(Key).Max, 8, "Long"), CShort(Item1.Value.Key / 1000), CShort(Item1.Value.Key / 1000)) Then
                            Combo.Items.Add(Item1.Value)
                        End If
                    Else
                        Combo.Items.Add(Item1.Value)
                    End If

                    ' When Min is -1, the 9999 entry is removed again right after it is added.
                    If MySettings.Settings(Key).Min = -1 And Item1.Value.Key = 9999 Then
                        Combo.Items.Remove(Item1.Value) 'Visible only with measuring type A4S3B
                    End If

                    If Grid1.Rows(RowIndex).Cells(1).Value = Item1.Value.Text Then
                        Combo.SelectedItem = Item1.Value
                    End If
                Next
            Case "CmbRecQ"
                ' CmbRecQ offers exactly two items: 0 for no recording, and 1 labelled with the
                ' text of the setting named by Action1_Flag. SetCombo picks the selection from
                ' register 1 rather than from the cell text.
                Item = New ComboItem(0, ResLang.GetString("Res23_NoRecording"))
                Combo.Items.Add(Item)

                Item = New ComboItem(1, MySettings.Settings(MySettings.Settings(Key).Action1_Flag).Text)
                Combo.Items.Add(Item)

                SetCombo(Combo, MySettings.Settings(Key).Reg(1).New_ValueDec)
            Case Else
                ' Default case: items come from the list named by DecodeText, filtered by
                ' AddToCombo against Max coded as 10 hex digits.
                For Each Item1 In MySMA.ComboSettings(MySettings.Settings(Key).DecodeText)
                    If AddToCombo(CodeHex(MySettings.Settings(Key).Max, 10, "Long"), Item1.Value.Key) Then
                        Item = Item1.Value
                        ' For Cfg_IO settings, items that AddToCombo accepts against Action2_Flag
                        ' get the text of the setting named by Action2 appended, unless
                        ' ShowDigitalRange is off. A new ComboItem is built, so the shared list
                        ' item keeps its own text.
                        If MySettings.Settings(Key).Action1 = "Cfg_IO" And MySettings.Settings(Key).Action2 <> "" Then
                            If AddToCombo(MySettings.Settings(Key).Action2_Flag, Item.Key) Then
                                TextAdd = " " & MySettings.Settings(MySettings.Settings(Key).Action2).Text 'Digital
                                If MyApp.OMcustom.ShowDigitalRange = False Then TextAdd = ""
                                Item = New ComboItem(Item.Key, Item.Text & TextAdd)
                            End If
                        End If
                        Combo.Items.Add(Item)

                        If Grid1.Rows(RowIndex).Cells(1).Value = Item.Text Then
                            Combo.SelectedItem = Item
                        End If
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' While the list is open, the combo text uses the normal colour. PrenosVrednosti or a later
    ''' StartEdit sets the changed or disabled colour again.
    ''' </summary>
    Private Sub EditCmb_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCmb.DropDown
        TipInfo.Hide(Grid1)
        EditControl.ForeColor = Grid1.ForeColor
    End Sub

    Private Sub EditCmb_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCmb.DropDownClosed
        ' Closing with no selection or an empty list commits nothing.
        If EditCmb.SelectedIndex < 0 Or EditCmb.Items.Count = 0 Then Exit Sub
        PrenosVrednosti(EditControl)
    End Sub

    Private Sub NapolniComboText(ByVal Combo As Windows.Forms.ComboBox, ByVal RowIndex As Integer)
        ' Keys not handled below keep this single empty string, so the list gets one blank entry.
        Dim Level(0) As String : Level(0) = ""
        Dim Key, Text As String

        'Fill combo with mandatory TEXT values
        Key = Grid1.Rows(RowIndex).Tag
        If IsNothing(Key) Then Exit Sub

        Select Case Key
            Case "C_V_Prim"     '200-1500
                ' Appending an empty string turns each number into its text form.
                Level = New String() {200 & "", 230 & "", 400 & "", 500 & "", 800 & "", 1000 & "", 1200 & "", 1500 & ""}
            Case "C_V_Sec"      '57-400
                Level = New String() {57 & "", 63 & "", 100 & "", 110 & "", 230 & "", 400 & ""}
            Case "C_A_Prim", "C_A_Prim_Aux"    '5-1500
                Level = New String() {5 & "", 75 & "", 150 & "", 300 & "", 600 & "", 1000 & "", 1500 & ""}
            Case "C_A_Sec", "C_A_Sec_Aux"    '1 or 5
                Level = New String() {1 & "", 5 & ""}
            Case "M_Time_A", "M_Time_B", "M_Time_C", "M_Time_D"
                Level = New String() {1 & "", 2 & "", 5 & "", 10 & "", 15 & "", 20 & "", 30 & "", 60 & ""}
            Case "M_MD_A1", "M_MD_A2", "M_MD_B1", "M_MD_B2", "M_MD_A71", "M_MD_A72", "M_MD_B71", "M_MD_B72", "A_MD1", "A_MD2", "A_MD71", "A_MD72", "A_MD73", "A_MD74"       '1-30
                Level = New String() {1 & "", 5 & "", 8 & "", 10 & "", 15 & "", 20 & "", 30 & ""}
            Case "S_Demand2"    '1-30
                Level = New String() {1 & "", 5 & "", 8 & "", 10 & "", 15 & "", 20 & "", 30 & ""}
            Case "C_FreqN"
                Level = New String() {16 & "", 50 & "", 60 & "", 400 & ""}
            Case "K_Adr_IP"      '2 Nastavitve
                ' The IP address setting offers DHCP or the Enter IP prompt, and
                ' EditCmbText_Validating treats the prompt specially.
                Level = New String() {ResLang.GetString("Res31_Comm_DHCP"), ResLang.GetString("Res31_Comm_EnterIP")}

            Case "TrigU_Shap", "TrigI_Shap", "TrigU_Peak", "TrigU_Chng", "TrigI_Peak", "TrigI_Chng"
                Level = New String() {ResLang.GetString("Res25_Disabled")}
            Case "Rec_FT1_Int", "Rec_FT2_Int", "Rec_FT3_Int", "Rec_FT4_Int", "Rec_FT5_Int", "Rec_FT6_Int", "Rec_FT7_Int", "Rec_FT8_Int"
                Level = New String() {ResLang.GetString("Res32_NoRecording"), 10 & "", 30 & "", 60 & "", 300 & "", 600 & "", 900 & "", 3600 & ""}
        End Select

        Combo.Items.Clear()
        For Each Text In Level
            Combo.Items.Add(Text)
        Next
    End Sub

    Private Sub EditCmbText_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCmbText.DropDown
        TipInfo.Hide(Grid1)
        EditControl.ForeColor = Grid1.ForeColor
    End Sub

    Private Sub EditCmbText_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCmbText.SelectedIndexChanged
        ' Picking from the list moves focus to the grid. That raises EditCmbText_Validating, which
        ' commits the choice.
        If EditCmbText.Visible Then Grid1.Focus()
    End Sub

    Private Sub EditTxt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EditTxt.KeyDown
        Select Case e.KeyCode
            Case Keys.Return
                PrenosVrednosti(EditTxt)
            Case Keys.Escape
                ' Escape puts the cell's stored text back into the box before committing, so the
                ' value shown is the one the grid already had.
                EditTxt.Text = Grid1.Rows(Grid1.CurrentCell.RowIndex).Cells(1).Value
                PrenosVrednosti(EditTxt)
        End Select
    End Sub

    Private Sub EditCmbText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EditCmbText.KeyDown
        If e.KeyCode = Keys.Return Then
            ' Return commits through the focus change to the grid, which runs Validating.
            Grid1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter and Escape are acted on in KeyDown. Marking their characters handled here stops the
    ''' text box from also processing them.
    ''' </summary>
    Private Sub EditTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EditTxt.KeyPress
        '13 Enter, 27 Escape
        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(27) Then e.Handled = True
    End Sub

    Private Sub EditCmbText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EditCmbText.KeyPress
        ' The same suppression applies to the combo's text.
        If e.KeyChar = Chr(13) Or e.KeyChar = Chr(27) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Commits a text entry when focus leaves the box. Accepted text is written through
    ''' PrenosVrednosti. Rejected text cancels the focus change, so the user stays in the box.
    ''' Hidden boxes are skipped, so hiding the overlay does not validate it.
    ''' </summary>
    Private Sub EditTxt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditTxt.Validating
        On Error Resume Next
        If EditTxt.Visible = False Then Exit Sub
        ' ValidateTextEntry checks the text against the setting keyed by the current row's Tag.
        If ValidateTextEntry(EditTxt.Text, Grid1.Rows(Grid1.CurrentCell.RowIndex).Tag, MySettings) Then
            'OK
            ValidatedText = True
            PrenosVrednosti(EditTxt)
        Else
            'Incorrect value
            ValidatedText = False
            e.Cancel = True
            OznaciGradnik(EditTxt)
        End If
    End Sub

    Private Sub EditCmbText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditCmbText.Validating
        If EditCmbText.Visible = False Then Exit Sub
        ' The Enter IP prompt is not a value. The box goes to OznaciGradnik, and the event ends
        ' without validating, committing or cancelling.
        If EditCmbText.Text = ResLang.GetString("Res31_Comm_EnterIP") Then
            OznaciGradnik(EditCmbText)
            Exit Sub
        End If

        If ValidateTextEntry(EditCmbText.Text, Grid1.Rows(Grid1.CurrentCell.RowIndex).Tag, MySettings) Then
            'OK
            ValidatedText = True
            PrenosVrednosti(EditCmbText)
        Else
            'Incorrect value
            ValidatedText = False
            e.Cancel = True
            OznaciGradnik(EditCmbText)
        End If
    End Sub

    ''' <summary>
    ''' Writes the value from the given overlay into MySettings for the current row and refreshes
    ''' the cell's text and colour. It then runs the setting's Action1 and Action2 through
    ''' AfterSetAction. The parameter hides the EditControl field of the same name.
    ''' </summary>
    Sub PrenosVrednosti(ByVal EditControl As Windows.Forms.Control)
        Dim RowIndex As Integer
        Dim Key As String

        RowIndex = Grid1.CurrentCell.RowIndex
        Key = Grid1.Rows(RowIndex).Tag

        'Transfer values to settings
        Select Case EditControl.Name
            Case "EditCmb"
                ' Energy combos: key 9999 opens the edit form and refills the list instead of
                ' storing a value.
                If MySettings.Settings(Key).EditControl = "CmbEn1" Or MySettings.Settings(Key).EditControl = "CmbEn7" Then
                    If EditCmb.SelectedItem.Key = 9999 Then       'Enabled - visibility of other energy systems
                        'Update visibility combo box - call form
                        ShowEditForm(Grid1.CurrentCell.RowIndex)
                        NapolniCombo(EditControl, Grid1.CurrentCell.RowIndex)
                    Else
                        If MySettings.Settings(Key).EditControl = "CmbEn1" Then
                            'Energy system
                            MySettings.Settings(Key).Reg(1).New_ValueDec = EditCmb.SelectedItem.Key
                            Grid1.Rows(RowIndex).Cells(1).Value = EditControl.Text
                            MySettings.Settings(Key).GetText(Key, MySettings)
                            Grid1.Focus()
                        ElseIf MySettings.Settings(Key).EditControl = "CmbEn7" Then
                            'Energy system
                            MySettings.Settings(Key).Reg(1).New_ValueDec = EditCmb.SelectedItem.Key \ 1000
                            MySettings.Settings(Key).Reg(2).New_ValueDec = EditCmb.SelectedItem.Key Mod 1000
                            Grid1.Rows(RowIndex).Cells(1).Value = EditControl.Text
                            MySettings.Settings(Key).GetText(Key, MySettings)
                            Grid1.Focus()
                        End If
                    End If
                Else
                    ' Other combos store the selected item's key in register 1 and show its text
                    ' in the cell.
                    MySettings.Settings(Key).Reg(1).New_ValueDec = EditCmb.SelectedItem.Key
                    Grid1.Rows(RowIndex).Cells(1).Value = EditControl.Text
                    MySettings.Settings(Key).GetText(Key, MySettings)
                    Grid1.Focus()
                End If
            Case "EditCmbText"
                ' Text entries are stored only after Validating has accepted them.
                If ValidatedText Then
                    Grid1.Rows(RowIndex).Cells(1).Value = Trim(EditControl.Text)
                    ' AddressIP settings are coded by Code_IP_Address. All others go through
                    ' CodeSimpleSettings into register 1.
                    If MySettings.Settings(Key).DecodeText = "AddressIP" Then

                        'IP address
                        Code_IP_Address(Trim(EditControl.Text), Key, MySettings)
                    Else
                        'Decimal value
                        MySettings.Settings(Key).Reg(1).New_ValueDec = CodeSimpleSettings(Trim(EditControl.Text), Key, MySettings)
                    End If
                    MySettings.Settings(Key).GetText(Key, MySettings)

                    'Reset
                    If MySettings.Settings(Key).DecodeText = "Reg/100_Dis" Or MySettings.Settings(Key).DecodeText = "Reg_NoRec" Then
                        ' For these decodings, the box and cell are overwritten with the Text that
                        ' GetText regenerated from the stored value.
                        EditControl.Text = MySettings.Settings(Key).Text
                        Grid1.Rows(RowIndex).Cells(1).Value = EditControl.Text
                    End If
                    EditControl.Text = Trim(EditControl.Text)
                End If
            Case "EditTxt"
                ' Moving focus first raises EditTxt's Validating, which sets ValidatedText before
                ' it is read below.
                Grid1.Focus()
                If ValidatedText Then
                    Grid1.Rows(RowIndex).Cells(1).Value = Trim(EditControl.Text)
                    If MySettings.Settings(Key).DecodeText = "AddressIP" Then

                        'IP address
                        Code_IP_Address(Trim(EditControl.Text), Key, MySettings)
                    Else
                        'Decimal value
                        MySettings.Settings(Key).Reg(1).New_ValueDec = CodeSimpleSettings(Trim(EditControl.Text), Key, MySettings)
                    End If
                    MySettings.Settings(Key).GetText(Key, MySettings)

                    'Reset
                    If MySettings.Settings(Key).DecodeText = "Reg_Null0" Then
                        ' Reg_Null0 entries are also replaced by the text that GetText
                        ' regenerated.
                        EditControl.Text = Trim(MySettings.Settings(Key).Text)
                        Grid1.Rows(RowIndex).Cells(1).Value = EditControl.Text
                    End If
                    EditControl.Text = Trim(EditControl.Text)
                End If
            ' The button case edits no value here. It regenerates the setting's text and puts that
            ' text in the cell.
            Case "EditCmd"
                MySettings.Settings(Key).GetText(Key, MySettings)
                Grid1.Rows(RowIndex).Cells(1).Value = MySettings.Settings(Key).Text
                Grid1.Focus()
        End Select

        'Color
        If MySettings.Settings(Key).IsChanged Then
            ' Changed values get BarvaOznaka on both cell and overlay, and other values get the
            ' grid colour. Action1 and then Action2 run through AfterSetAction only after the cell
            ' is updated.
            Grid1.Rows(RowIndex).Cells(1).Style.ForeColor = BarvaOznaka
            EditControl.ForeColor = BarvaOznaka
        Else
            Grid1.Rows(RowIndex).Cells(1).Style.ForeColor = Grid1.ForeColor
            EditControl.ForeColor = Grid1.ForeColor
        End If

        'Action
        If MySettings.Settings(Key).Action1 <> "" Then AfterSetAction(Key, MySettings, MySettings.Settings(Key).Action1, True)
        If MySettings.Settings(Key).Action2 <> "" Then AfterSetAction(Key, MySettings, MySettings.Settings(Key).Action2, True)
    End Sub

    Private Sub Tree1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Tree1.AfterSelect
        TipInfo.Hide(Grid1)
        ' Grid loading is deferred to the StartTreeClick timer rather than done inside
        ' AfterSelect.
        StartTreeClick.Start() 'Refresh GUI
    End Sub

    Private Sub StartTreeClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartTreeClick.Tick
        ' The timer is stopped first, so each selection loads the grid once.
        StartTreeClick.Stop()
        ' Mono raises AfterSelect when the tree is cleared (File › Open); then no group is selected.
        If Tree1.SelectedNode Is Nothing Then Exit Sub
        ' The node's Tag is the group name that SettingGridLoad matches against each setting's
        ' Group.
        SettingGridLoad(Tree1.SelectedNode.Tag)

        'Start edit
        If Not IsNothing(Grid1.CurrentCell) Then StartEdit(Grid1.CurrentCell.RowIndex)

        'Clear fields
        If Grid1.RowCount = 0 Then InfoHide()
    End Sub

    Private Sub Tree1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tree1.MouseDown
        TipInfo.Hide(Grid1)

        ' A right click selects the node under the pointer, then shows a one-item menu for
        ' downloading that group.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'Select node on which is made a Right click (and not only clicked) so it does not mix the right context menu to the selected node.
            Dim ClickedNode As TreeNode = Tree1.GetNodeAt(e.X, e.Y)
            If IsNothing(ClickedNode) Then Exit Sub
            If Tree1.SelectedNode IsNot ClickedNode Then
                Tree1.SelectedNode = ClickedNode
            End If

            ' A new menu is built for each right click, and it is disposed after it closes.
            Dim ContextMenue1 As New ContextMenuStrip()
            AddHandler ContextMenue1.Closed, AddressOf Tree1_PopUpMenu_Closed
            Dim MenuItem1 As ToolStripMenuItem = New ToolStripMenuItem(ResLang.GetString("Res10_Sett_DownloadGroup"), MDIForm1.mnuDownload.Image, AddressOf Tree1_PopUpMenu_Click)
            Dim Enbld As Boolean = False
            ' Download is enabled only for nodes whose Tag is in MySettings.Tree.Items with
            ' GroupDownload set.
            If MySettings.Tree.Items.ContainsKey(ClickedNode.Tag) Then Enbld = MySettings.Tree.Items.Item(ClickedNode.Tag).GroupDownload
            MenuItem1.Enabled = Enbld
            MenuItem1.Name = "DownloadGroup"

            ContextMenue1.Items.Add(MenuItem1)
            ContextMenue1.Show(Tree1, e.Location) 'Position - Local to Tree1 location
        End If
    End Sub

    Private Sub Tree1_PopUpMenu_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
        Dim Menu As ContextMenuStrip = CType(sender, ContextMenuStrip)
        ' Disposal is posted with BeginInvoke, so it runs after the Closed event returns rather
        ' than inside the menu's own event.
        Me.BeginInvoke(New MethodInvoker(AddressOf Menu.Dispose))
    End Sub

    Private Sub Tree1_PopUpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case sender.Name
            Case "DownloadGroup"
                ' Queues the selected node's group and all its descendants, by Tag, for a group
                ' download.
                MySettings.NodesToDownload = GetNodeChildren(Tree1.SelectedNode)
                RefreshCommunication("DownloadSettingsGroup", True, "")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the node's Tag followed by each descendant's Tag in depth-first order. For example,
    ''' A with children B (which has child C) and D gives A, B, C, D.
    ''' </summary>
    Public Function GetNodeChildren(ByVal SelectedNode As TreeNode) As List(Of String)
        Dim Nodes As New List(Of String) From {SelectedNode.Tag}
        GetAllChildren(SelectedNode, Nodes)
        Return Nodes
    End Function

    Public Sub GetAllChildren(ByVal SelectedNode As TreeNode, ByVal Nodes As List(Of String))
        For Each Node As TreeNode In SelectedNode.Nodes
            Nodes.Add(Node.Tag)
            GetAllChildren(Node, Nodes)
        Next
    End Sub

    ''' <summary>
    ''' Fills the grid with the visible settings whose Group equals NodeTag, in dictionary order. It
    ''' reuses existing rows, deletes the surplus, then sets the current cell and restarts editing.
    ''' </summary>
    Public Sub SettingGridLoad(ByVal NodeTag As String)
        Dim k, y As Int16
        Dim j As Int16 = 0
        y = 0

        'Set selection style for TextBox column (double click)
        Grid1.DefaultCellStyle.SelectionBackColor = SelectionBackColor
        ' Restores the saved selection colours that CellMouseDown may have replaced.
        Grid1.DefaultCellStyle.SelectionForeColor = SelectionForeColor

        ' y holds the current row before reloading. The overlay is rebuilt explicitly below only
        ' when y is 0.
        If Grid1.Rows.Count > 0 Then y = Grid1.CurrentCell.RowIndex 'The current row which is selected
        For Each kvp As KeyValuePair(Of String, objSetting) In MySettings.Settings
            If MySettings.Settings(kvp.Key).Group = NodeTag And MySettings.Settings(kvp.Key).Visible = True Then
                ' Settings flagged Refresh regenerate their text before display.
                If MySettings.Settings(kvp.Key).Refresh = True Then MySettings.Settings(kvp.Key).GetText(kvp.Key, MySettings)

                'Combo item HideCT - Hide 65A from the list
                If kvp.Key = "I_A_Calib" And MySMA.Devices(MySettings.Info.DeviceTypeOM).Flag = "Hide_CT_65A" And kvp.Value.Text = "25" Then
                    ' On devices flagged Hide_CT_65A, an I_A_Calib text of 25 is shown as 65. The
                    ' setting's own Text is changed, not just the cell.
                    kvp.Value.Text = "65"
                End If

                'Row add or clear
                If j >= Grid1.Rows.Count Then
                    ' j counts the filled rows. Past the existing count a row is added; otherwise
                    ' the existing row is overwritten.
                    Dim Columns(1) As String : Columns(0) = MySettings.Settings(kvp.Key).Name : Columns(1) = MySettings.Settings(kvp.Key).Text
                    Grid1.Rows.Add(Columns)
                Else
                    Grid1.Rows(j).Cells(0).Value = MySettings.Settings(kvp.Key).Name
                    Grid1.Rows(j).Cells(1).Value = MySettings.Settings(kvp.Key).Text
                End If

                ' The Tag carries the settings key that every other handler uses to find the row's
                ' setting.
                Grid1.Rows(j).Tag = kvp.Key

                'Color
                If MySettings.Settings(kvp.Key).IsChanged Then
                    ' The changed colour is set first, and the disabled check below may override
                    ' it.
                    Grid1.Rows(j).Cells(1).Style.ForeColor = BarvaOznaka
                Else
                    Grid1.Rows(j).Cells(1).Style.ForeColor = Grid1.ForeColor
                End If

                If MySettings.Settings(kvp.Key).EditControl = "" Or MySettings.Settings(kvp.Key).EditEnable = False Then
                    Grid1.Rows(j).Cells(1).Style.ForeColor = BarvaDisabled
                End If

                'Group name
                If MySettings.Settings(kvp.Key).Action1 = "GroupName" Then
                    ' GroupName rows become headers, with a bold name in SelectionBackColor text.
                    ' The cell handlers recognise headers by this bold font.
                    Grid1.Rows(j).Cells(0).Style.Font = New Font(Grid1.Font.Name, Grid1.Font.Size, Drawing.FontStyle.Bold)
                    Grid1.Rows(j).Cells(0).Style.ForeColor = SelectionBackColor
                Else
                    Grid1.Rows(j).Cells(0).Style.Font = New Font(Grid1.Font.Name, Grid1.Font.Size, Drawing.FontStyle.Regular)
                    Grid1.Rows(j).Cells(0).Style.ForeColor = Grid1.ForeColor
                End If

                j += 1
            End If
        Next

        On Error Resume Next
        InfoHide() 'Clears info labels

        'Clear grids
        If j = 0 Then
            ' Empty group: the current cell is moved first, the overlays are hidden, and then all
            ' rows are cleared.
            If Grid1.RowCount > 0 Then Grid1.CurrentCell = Grid1.Item(1, 0)
            HideEditControls()
            Grid1.Rows.Clear()
        Else
            Grid1.CurrentCell = Grid1.Item(0, 0)

            ' If the first row is a header, the current cell moves to the value of the second row,
            ' when there is one.
            If Grid1.Rows(0).Cells(0).Style.Font.Bold Then
                If Grid1.RowCount > 1 Then Grid1.CurrentCell = Grid1.Item(1, 1)
            End If

            ' Surplus rows are removed at index j over and over, and the loop bound is read once.
            ' For example, with 10 rows and j = 6, the row at index 6 is removed four times.
            ' Scroll bars are off during the removal.
            Grid1.ScrollBars = ScrollBars.None
            For k = j To Grid1.RowCount - 1
                Grid1.Rows.Remove(Grid1.Rows(j))
            Next
            Grid1.ScrollBars = ScrollBars.Vertical

            If Grid1.RowCount = 0 Then HideEditControls() 'clear Edit controls
            ' CurentEditRow -1 forces StartEdit to refill, even when row 0 is the same row that
            ' was last edited.
            If y = 0 Then
                CurentEditRow = -1
                PositionEditControl(0)
                StartEdit(0)
            End If
            InfoShow(Grid1.CurrentCell.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Re-reads each row's text from MySettings without changing which rows are shown, applies the
    ''' colours again, then rebuilds the overlay for the current row.
    ''' </summary>
    Public Sub SettingGridRefresh()
        Dim Key As String
        For RowIndex As Integer = 0 To Grid1.RowCount - 1
            Key = Grid1.Rows(RowIndex).Tag
            ' GetText regenerates the setting's Text before it goes into the cell.
            MySettings.Settings(Key).GetText(Grid1.Rows(RowIndex).Tag, MySettings)

            'Combo item HideCT - Hide 65A from the list
            If Key = "I_A_Calib" And MySMA.Devices(MySettings.Info.DeviceTypeOM).Flag = "Hide_CT_65A" And MySettings.Settings(Key).Text = "25" Then
                MySettings.Settings(Key).Text = "65"
            End If

            Grid1.Rows(RowIndex).Cells(1).Value = MySettings.Settings(Grid1.Rows(RowIndex).Tag).Text

            'Color
            If MySettings.Settings(Key).IsChanged Then
                Grid1.Rows(RowIndex).Cells(1).Style.ForeColor = BarvaOznaka
            Else
                Grid1.Rows(RowIndex).Cells(1).Style.ForeColor = Grid1.ForeColor
            End If

            If MySettings.Settings(Key).EditControl = "" Or MySettings.Settings(Key).EditEnable = False Then
                Grid1.Rows(RowIndex).Cells(1).Style.ForeColor = BarvaDisabled
            End If
        Next

        On Error Resume Next
        ' If no overlay is chosen, the colour copy and the rebuild are both skipped.
        If Not IsNothing(EditControl) Then
            EditControl.ForeColor = Grid1.Rows(Grid1.CurrentCell.RowIndex).Cells(1).Style.ForeColor

            'Recalculate position
            PositionEditControl(Grid1.CurrentCell.RowIndex)
            ' Reset so that StartEdit refills the overlay with the refreshed value instead of only
            ' showing it again.
            CurentEditRow = -1
            StartEdit(Grid1.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub frmNastavitve_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        TipInfo.Hide(Grid1)
    End Sub

    Private Sub EditCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditCmd.Click
        ShowEditForm(Grid1.CurrentCell.RowIndex)
    End Sub

    Private Sub Grid1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellDoubleClick
        TipInfo.Hide(Grid1)
        ' A double click opens the edit form only when the row's overlay is the button.
        If Not IsNothing(EditControl) Then
            If TypeName(EditControl) = "Button" Then ShowEditForm(Grid1.CurrentCell.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid's popup menu once, at load. Each item's name (the last constructor argument)
    ''' selects its action in Cmd_DynamicMenu_Click.
    ''' </summary>
    Private Sub NapolniMenu()
        PopupMnu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_M4"), MDIForm1.mnuDownload.Image, AddressOf Cmd_DynamicMenu_Click, "Download"))
        PopupMnu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_M5"), Nothing, AddressOf Cmd_DynamicMenu_Click, "DownloadChanges"))

        PopupMnu.Items.Add(New ToolStripSeparator())

        'Save
        PopupMnu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_M6"), MDIForm1.mnuSave.Image, AddressOf Cmd_DynamicMenu_Click, "Save"))
        'Copy
        PopupMnu.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, AddressOf Cmd_DynamicMenu_Click, "Copy"))
    End Sub

    Sub Cmd_DynamicMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case sender.Name
            Case "Download"
                RefreshCommunication("DownloadSettings", True, "")
            Case "DownloadChanges"
                RefreshCommunication("DownloadSettingsChanges", True, "")
            Case "Save"
                SaveFile(False)
            Case "Copy"
                MDIForm1.Cursor = Cursors.WaitCursor
                MySettings.CopySettings(lblSettInfo.Text())
        End Select
        ' The cursor is reset after every case, though only Copy sets the wait cursor.
        MDIForm1.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid1.MouseDown
        TipInfo.Hide(Grid1)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown at the pointer's screen position.
            PopupMnu.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub

    Private Sub Grid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid1.KeyDown
        If e.KeyCode = Keys.Escape Then TipInfo.Hide(Grid1)
    End Sub

    Private Sub InfoText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles InfoText.MouseDown
        TipInfo.Hide(Grid1)
    End Sub

End Class
