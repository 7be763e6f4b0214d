' Supports the main MDI window and the settings grid. It opens the edit dialog named by a
' setting's EditControl value and places it beside the grid row, and it composites controls with
' their children into bitmaps and dispatches print requests. It also drives the status-bar
' progress bar, relabels controls from ResLang using each control's Tag as the resource key,
' switches MDI toolbar and menu items on or off, and re-sorts ListView items. MdiControlsEnabled
' is filled by LoadMdiControls_EnabledDissabled and read by ZakleniToolbarMDI, so the loader must
' run first. MdiStatusBar_Ini sets the range that MdiStatusBar_Povecaj steps through until
' MdiStatusBar_Hide.
Option Explicit On

Module Obrazec

    Public Sub ShowEditForm(ByVal RowIndex As Short)

        ' The row's Tag holds the settings key; its EditControl value below chooses which shared
        ' default form instance edits it, and that form receives the key through SettKey before it
        ' is shown.
        Dim Settkey As String = CStr(frmNastavitve.Grid1.Rows(RowIndex).Tag)
        Dim EditForm As Form = Nothing

        ' An EditControl value not listed here leaves EditForm as Nothing, so no dialog opens and
        ' only the cursor changes briefly.
        Select Case MySettings.Settings(Settkey).EditControl
            Case "S_Comm"
                EditForm = EditComm
                EditComm.SettKey = Settkey
            Case "S_LCD"
                EditForm = EditLCD
                EditLCD.SettKey = Settkey
            Case "S_ChkLst"
                EditForm = EditCheckList
                EditCheckList.SettKey = Settkey
            Case "S_MaxDem"
                EditForm = EditMaxDemand
                EditMaxDemand.SettKey = Settkey
            Case "S_MemRec"
                EditForm = EditMemoryRecord
                EditMemoryRecord.SettKey = Settkey
            Case "S_Alarm"
                EditForm = EditAlarms
                EditAlarms.SettKey = Settkey
            Case "S_AlaMIQ"
                EditForm = EditAlarmsMIQ
                EditAlarmsMIQ.SettKey = Settkey
            ' Two EditControl values share the one energy dialog; the form tells them apart only
            ' through SettKey.
            Case "CmbEn1", "CmbEn7"
                EditForm = EditEnergy
                EditEnergy.SettKey = Settkey
            Case "S_TC_Sch"
                EditForm = EditTariffSchedules
                EditTariffSchedules.SettKey = Settkey
            Case "S_Cmb+"
                EditForm = EditComboPlus
                EditComboPlus.SettKey = Settkey
            Case "S_Cmb3"
                EditForm = EditCombo3
                EditCombo3.SettKey = Settkey
            Case "S_TxtCmb"
                EditForm = EditTextCombo
                EditTextCombo.SettKey = Settkey
            Case "S_Txt2"
                EditForm = EditTextText
                EditTextText.SettKey = Settkey
            Case "S_Txt+"
                EditForm = EditTextPlus
                EditTextPlus.SettKey = Settkey
            Case "S_Dtime"
                EditForm = EditDateTime
                EditDateTime.SettKey = Settkey
            Case "S_Pass"
                EditForm = EditPassword
                EditPassword.SettKey = Settkey
            Case "S_MemDiv"
                EditForm = EditMemoryDivision
                EditMemoryDivision.SettKey = Settkey
            Case "S_AnIn"
                EditForm = EditAnalogueInput
                EditAnalogueInput.SettKey = Settkey
            Case "S_AnOut"
                EditForm = EditAnalogueOutput
                EditAnalogueOutput.SettKey = Settkey
            Case "S_AnPnt"
                EditForm = EditAnaloguePointer
                EditAnaloguePointer.SettKey = Settkey
            Case "S_IpAdr"
                EditForm = editIpAddress
                editIpAddress.SettKey = Settkey
                ' Only the IP address dialog also gets an ActionType, here ReadNode.
                editIpAddress.ActionType = CommunicationManager.eAction.ReadNode
        End Select

        ' The wait cursor covers positioning and the modal dialog. It is reset afterwards whether
        ' the user confirms or cancels, but not if an exception escapes.
        MDIForm1.Cursor = Cursors.WaitCursor

        If Not IsNothing(EditForm) Then

            EditForm.Text = " " & MySettings.Settings(Settkey).Name
            PositionEditForm(EditForm)

            ' Only an OK result passes the edit back through PrenosVrednosti with the grid form's
            ' EditCmd; a cancel changes nothing.
            If EditForm.ShowDialog = DialogResult.OK Then
                frmNastavitve.PrenosVrednosti(frmNastavitve.EditCmd)
            End If
        End If

        MDIForm1.Cursor = Cursors.Default

    End Sub

    Private Sub PositionEditForm(ByVal EditForm As System.Windows.Forms.Form)

        ' Centres the dialog over grid column 1, offset by the width of column 0. For example,
        ' with columns of 200 and 300 and a 400-wide form, the value is 200 + (300 - 400) / 2 =
        ' 150. Because "/" yields a Double, CInt rounds half values to even.
        Dim PosX As Integer = CInt(frmNastavitve.Grid1.Columns(0).Width + (frmNastavitve.Grid1.Columns(1).Width - EditForm.Width) / 2)
        ' Keeps the right edge at or before the end of column 1. In the example, 150 + 400 = 550 >
        ' 500, so PosX becomes 100, which lets a wide form hang over column 0 instead.
        If PosX + EditForm.Width > frmNastavitve.Grid1.Columns(0).Width + frmNastavitve.Grid1.Columns(1).Width Then
            PosX = frmNastavitve.Grid1.Columns(0).Width + frmNastavitve.Grid1.Columns(1).Width - EditForm.Width
        End If

        ' Uses the grid's current cell row, not the RowIndex given to ShowEditForm, and adds the
        ' MDI top, twice the toolbar's top offset and 5 px.
        Dim PosY As Integer = frmNastavitve.Grid1.GetCellDisplayRectangle(1, frmNastavitve.Grid1.CurrentCell.RowIndex, True).Top +
            MDIForm1.Top + 2 * MDIForm1.ToolGeneral.Top + 5
        ' Pulls the dialog up so its bottom does not drop below the MDI window's bottom minus the
        ' height of the splitter's lower panel.
        If PosY + EditForm.Height > MDIForm1.Top + MDIForm1.Height - frmNastavitve.Split1.Panel2.Height Then
            PosY = MDIForm1.Top + MDIForm1.Height - frmNastavitve.Split1.Panel2.Height - EditForm.Height
        End If

        ' PosX is relative to the grid, so the MDI left edge, the toolbar width, the tree width
        ' and 10 px are added to turn it into a screen position.
        EditForm.Left = PosX + MDIForm1.Left + MDIForm1.ToolGeneral.Width + frmNastavitve.Tree1.Width + 10
        EditForm.Top = PosY

    End Sub

    ''' <summary>
    ''' Control.DrawToBitmap with the control's visible children drawn over it, as .NET draws it: Mono
    ''' draws the control alone, which left a copied or printed chart page blank.
    ''' </summary>
    Public Sub DrawToBitmapWithChildren(ByVal Ctl As Control, ByVal Bmp As Bitmap, ByVal Target As Rectangle)
        ' Own is a scratch bitmap the size of the control; the control and then its children are
        ' drawn into it before it is copied into Bmp.
        Using Own As New Bitmap(Ctl.Width, Ctl.Height), G As Graphics = Graphics.FromImage(Bmp)
            Ctl.DrawToBitmap(Own, New Rectangle(0, 0, Ctl.Width, Ctl.Height))
            ' The last child is the bottom one, so it is drawn first.
            For i As Integer = Ctl.Controls.Count - 1 To 0 Step -1
                ' Each child's Bounds is already relative to this control, so it can be the
                ' child's Target inside Own. Hidden or zero-sized children are skipped, which also
                ' avoids building a zero-sized Bitmap, and the recursion reaches descendants at
                ' any depth.
                If Ctl.Controls(i).Visible And Ctl.Controls(i).Width > 0 And Ctl.Controls(i).Height > 0 Then DrawToBitmapWithChildren(Ctl.Controls(i), Own, Ctl.Controls(i).Bounds)
            Next
            ' The composite is drawn unscaled at Target's corner; the clip stops it from spilling
            ' beyond Target.
            G.SetClip(Target)
            G.DrawImage(Own, Target.X, Target.Y)
        End Using
    End Sub

    ''' <summary>
    ''' PrintKey picks one of four objPrinter actions, and ChartImage is used only by "PrintChart".
    ''' Any other key prints nothing but still restores the cursor.
    ''' </summary>
    Public Sub PrintDocument(ByVal PrintKey As String, ByVal PrintTopic As String, ByVal ChartImage As System.Drawing.Image)

        ' Any runtime error jumps to L0, which restores the cursor and calls Msg_NapakaTiskanje
        ' rather than letting the error escape.
        On Error GoTo L0

        Dim MyPrinter As New objPrinter

        MyPrinter.PrintTopic = PrintTopic
        MDIForm1.Cursor = Cursors.WaitCursor

        Select Case PrintKey
            Case "Print"
                MyPrinter.Print()
            Case "Dialog"
                MyPrinter.PrintDialog()
            Case "Preview"
                MyPrinter.PrintPreview()

            Case "PrintChart"
                MyPrinter.PrintChart(ChartImage)

        End Select

        MDIForm1.Cursor = Cursors.Default
        Exit Sub

L0:
        MDIForm1.Cursor = Cursors.Default
        Msg_NapakaTiskanje()

    End Sub

    Public Sub CommPrenosMDI()
        'exeption Flag"!!!

        frmNaprave.lblComPort.Text = " " & ResLang.GetString(CStr(frmNaprave.lblComPort.Tag)) & " " & MyComms.ComObj(MyComms.Selected).StringPort

        ' Both labels take their caption prefix from ResLang, keyed by the label's Tag, followed
        ' by the selected comm object's port or setting string.
        frmNaprave.lblComPortSett.Text = " " & ResLang.GetString(CStr(frmNaprave.lblComPortSett.Tag)) & " " & MyComms.ComObj(MyComms.Selected).StringSetting

        ' The address box and its label are hidden for the "LPR" and "FLAG" selections.
        If MyComms.Selected = "LPR" Or MyComms.Selected = "FLAG" Then
            MDIForm1.txtAddress.Visible = False
            MDIForm1.lblAddress.Visible = False
        Else
            MDIForm1.txtAddress.Visible = True
            MDIForm1.lblAddress.Visible = True
        End If

        ' Download is disabled only for "FLAG". ZakleniToolbarMDI applies the same rule after it
        ' resets the menu.
        If MyComms.Selected = "FLAG" Then
            MDIForm1.mnuDownload.Enabled = False
        Else
            MDIForm1.mnuDownload.Enabled = True
        End If

    End Sub

    Public Sub MdiStatusBar_Ini(ByVal Text As String, ByVal Max As Long, ByVal BarStyle As System.Windows.Forms.ProgressBarStyle)

        ' The status text key is built by prefixing Text with "Res15_Status_", so callers pass
        ' only the suffix.
        MDIForm1.lblStatus.Text = ResLang.GetString("Res15_Status_" & Text)
        MDIForm1.Progress1.Style = BarStyle
        ' Value is zeroed before Maximum is set so that a smaller new maximum never sits below the
        ' current value. A Max beyond the Integer range makes CInt throw.
        MDIForm1.Progress1.Value = 0
        MDIForm1.Progress1.Maximum = CInt(Max)
        MDIForm1.Progress1.Visible = True
        MDIForm1.lblStatus.Visible = True
        ' DoEvents lets the bar and label repaint before the caller's long operation blocks the UI
        ' thread.
        Application.DoEvents()

    End Sub

    Public Sub MdiStatusBar_Hide()

        MDIForm1.lblStatus.Text = ""
        MDIForm1.Progress1.Visible = False
        MDIForm1.lblStatus.Visible = False
        Application.DoEvents()

    End Sub

    Public Sub MdiStatusBar_Povecaj(ByVal Increment As Short)

        Try
            ' A step that would reach or pass Maximum lowers Maximum to the current Value and
            ' stops, so the bar reads as full. For example, Value 96, Increment 5 and Max 100 give
            ' 101 >= 100, so Max becomes 96.
            If MDIForm1.Progress1.Value + Increment >= MDIForm1.Progress1.Maximum Then
                MDIForm1.Progress1.Maximum = MDIForm1.Progress1.Value
                Exit Sub
            End If

            ' The bar is stepped one past the target and then back, a net change of Increment (10
            ' with Increment 5 goes to 16, then 15). This makes a themed bar paint the new value
            ' at once. The check above guarantees that Value + Increment + 1 stays within Maximum.
            MDIForm1.Progress1.Value = MDIForm1.Progress1.Value + Increment + 1
            Application.DoEvents()
            MDIForm1.Progress1.Value = MDIForm1.Progress1.Value - 1
            Application.DoEvents()
        Catch
            Application.DoEvents()
        End Try

    End Sub

    Public Sub LoadResStrings(ByRef frm As Object)
        ' frm and many items are late-bound, so any member a given object lacks raises an error
        ' that is skipped, and the loops carry on.
        On Error Resume Next
        Dim ctlControl As System.Windows.Forms.Control
        Dim NazivTipa As String
        Dim ctlTool As Object
        Dim cmd As System.Windows.Forms.ToolStripItem
        Dim mnuMenu As System.Windows.Forms.MenuStrip
        Dim mnuSubMenu As System.Windows.Forms.ToolStripMenuItem
        Dim tbPage As System.Windows.Forms.TabPage
        Dim ctlD As Object
        Dim ctlC As System.Windows.Forms.Control
        Dim hdr As Object
        Dim stsItem As Object
        Dim cmd2 As System.Windows.Forms.ToolStripItem

        ' A Tag of Nothing compares equal to "" in Visual Basic, so untagged objects keep their
        ' text.
        If frm.Tag <> "" Then
            frm.Text = ResLang.GetString(CStr(frm.Tag))
        End If

        ' Preberi objekte controls, none control array
        For Each ctlControl In frm.Controls
            NazivTipa = TypeName(ctlControl)
            Select Case NazivTipa
                Case "ToolStrip", "StatusStrip"
                    For Each ctlTool In CObj(ctlControl).items
                        ' Tooltip and text are both looked up with the same Tag key, and each is
                        ' replaced only if it is already non-empty.
                        If ctlTool.ToolTipText <> "" And ctlTool.Tag <> "" Then
                            ctlTool.ToolTipText = ResLang.GetString(CStr(ctlTool.Tag))
                        End If
                        If ctlTool.Text <> "" And ctlTool.Tag <> "" Then
                            ctlTool.Text = " " & ResLang.GetString(CStr(ctlTool.Tag))
                        End If
                        ' Drop-down and split buttons have their own item lists, which
                        ' ApplyLocaleToToolStripItem walks recursively.
                        If TypeName(ctlTool) = "ToolStripDropDownButton" Or TypeName(ctlTool) = "ToolStripSplitButton" Then
                            For Each cmd In ctlTool.DropDownItems()
                                ApplyLocaleToToolStripItem(cmd)
                            Next
                        End If
                    Next
                Case "MenuStrip"
                    mnuMenu = CType(ctlControl, System.Windows.Forms.MenuStrip)
                    For Each mnuSubMenu In mnuMenu.Items
                        ApplyLocaleToToolStripItem(mnuSubMenu)
                    Next
                Case "TabControl"
                    For Each tbPage In CObj(ctlControl).TabPages
                        If Not tbPage.Text = "" And Not tbPage.Tag = "" Then
                            tbPage.Text = " " & ResLang.GetString(CStr(tbPage.Tag))
                        End If
                        For Each ctlD In tbPage.Controls
                            If ctlD.Text <> "" And ctlD.Tag <> "" Then
                                ctlD.Text = " " & ResLang.GetString(CStr(ctlD.Tag))
                            End If
                            If TypeName(ctlD) = "GroupBox" Then
                                For Each ctlC In ctlD.Controls
                                    If Not ctlC.Text = "" And Not ctlC.Tag = "" Then
                                        ctlC.Text = " " & ResLang.GetString(CStr(ctlC.Tag))
                                    End If
                                Next
                            End If
                        Next
                    Next
                Case "ListView"
                    For Each hdr In CObj(ctlControl).Columns
                        If hdr.Tag <> "" Then
                            hdr.Text = " " & ResLang.GetString(CStr(hdr.Tag))
                        End If
                    Next
                ' Labels and buttons get the resource text without the leading space that other
                ' relabelled items receive.
                Case "Label", "Button"
                    If ctlControl.Tag <> "" Then
                        ctlControl.Text = ResLang.GetString(CStr(ctlControl.Tag))
                    End If
                Case Else
                    If ctlControl.Tag <> "" Then
                        ctlControl.Text = ResLang.GetString(CStr(ctlControl.Tag))
                    End If
            End Select
        Next

        ' Preberi zavihke statusne vrstice in toolbarja
        NazivTipa = TypeName(frm)
        Select Case NazivTipa
            Case "StatusStrip"
                ' Podmeni statusne vrstice
                For Each stsItem In frm.items
                    If stsItem.Tag <> "" Then
                        stsItem.Text = " " & ResLang.GetString(CStr(stsItem.Tag))
                    End If
                    If TypeName(stsItem) = "ToolStripDropDownButton" Or TypeName(stsItem) = "ToolStripSplitButton" Then
                        For Each cmd2 In stsItem.DropDownItems()
                            ApplyLocaleToToolStripItem(cmd2)
                        Next
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Relabels one item and then descends through ToolStripMenuItem drop-downs to any depth; other
    ''' item kinds are not descended.
    ''' </summary>
    Private Sub ApplyLocaleToToolStripItem(ByVal item As System.Windows.Forms.ToolStripItem)
        If item.Text <> "" And item.Tag <> "" Then
            item.Text = " " & ResLang.GetString(CStr(item.Tag))
        End If
        If TypeOf item Is ToolStripMenuItem Then
            Dim tsmi As System.Windows.Forms.ToolStripMenuItem = CType(item, System.Windows.Forms.ToolStripMenuItem)
            For Each subTsmi As System.Windows.Forms.ToolStripItem In tsmi.DropDownItems
                ApplyLocaleToToolStripItem(subTsmi)
            Next
        End If
    End Sub

    Public Function CheckEdit() As Boolean

        ' PravilenVnos is reset to True and then read back after OznaciGradnik runs on the grid.
        ' When the settings form is not the active child, the result is True.
        PravilenVnos = True
        If MDIForm1.ActiveMdiChild Is My.Forms.m_frmNastavitve Then
            OznaciGradnik(frmNastavitve.Grid1)
            frmNastavitve.TipInfo.Hide(frmNastavitve.Grid1)
        End If

        CheckEdit = PravilenVnos

    End Function

    Public Sub LoadMdiControls_EnabledDissabled()

        ' Each key is a group name, an underscore and a suffix. ZakleniToolbarMDI matches
        ' IzlusciNiz of the key against group names such as "Download" or "Save" to choose each
        ' control's state.
        MdiControlsEnabled.Add("ReadMemory_Button", MDIForm1.CmdReadMemory)
        MdiControlsEnabled.Add("ReadMemory_Menu", MDIForm1.mnuReadMemory)
        MdiControlsEnabled.Add("Download_Button", MDIForm1.CmdDownload)
        MdiControlsEnabled.Add("Download_Menu", MDIForm1.mnuDownload)
        MdiControlsEnabled.Add("Download_Changes_Menu", MDIForm1.mnuDownloadChanges)

        MdiControlsEnabled.Add("Save_Button", MDIForm1.CmdSave)
        MdiControlsEnabled.Add("Save_Menu", MDIForm1.mnuSave)
        MdiControlsEnabled.Add("Save_As_Menu", MDIForm1.mnuSaveAs)
        MdiControlsEnabled.Add("Export_Button", MDIForm1.CmdExport)
        MdiControlsEnabled.Add("Export_Menu", MDIForm1.mnuExport)
        MdiControlsEnabled.Add("Print_Button", MDIForm1.CmdPrint)
        MdiControlsEnabled.Add("Print_Menu", MDIForm1.mnuPrint)
        MdiControlsEnabled.Add("Preview_Button", MDIForm1.CmdPreview)
        MdiControlsEnabled.Add("Preview_Menu", MDIForm1.mnuPreview)
        MdiControlsEnabled.Add("Graph_Button", MDIForm1.CmdChart)
        MdiControlsEnabled.Add("Graph_Menu", MDIForm1.mnuChart)
        MdiControlsEnabled.Add("Comm_Button", MDIForm1.CmdCommunication)
        MdiControlsEnabled.Add("Comm_Menu", MDIForm1.mnuCommunication)
        MdiControlsEnabled.Add("Interactiv_Button", MDIForm1.CmdInteractiv)
        MdiControlsEnabled.Add("Interactiv_Menu", MDIForm1.mnuInteractiv)
        MdiControlsEnabled.Add("MemInfo_Button", MDIForm1.CmdMemoryInfo)
        MdiControlsEnabled.Add("MemInfo_Menu", MDIForm1.mnuMemoryInfo)
        MdiControlsEnabled.Add("Simulation_Menu", MDIForm1.mnuSimulation)
        MdiControlsEnabled.Add("Filter_Menu", MDIForm1.mnuFilter)
        MdiControlsEnabled.Add("Filter_Add_Menu", MDIForm1.mnuAddData)

    End Sub

    Public Sub ZakleniToolbarMDI()

        ' Buttons maps a group name to its state. The "Enabled" entry is the default for groups
        ' not listed, applied inverted: True means unlisted groups are disabled.
        Dim Buttons As New Dictionary(Of String, Boolean)
        Dim Tip As String
        Dim Key As String

        Select Case MDIForm1.ActiveChildName

            ' For the measurement form, Simulation is on, ReadMemory is off, and every other group
            ' is off because "Enabled" is True.
            Case "frmMeritve"
                Buttons.Add("Enabled", True)
                Buttons.Add("Simulation", True)
                Buttons.Add("ReadMemory", False)
            Case "frmNastavitve"
                ' With tree nodes present, Export, Graph, Filter and Simulation are off and every
                ' other group is on. An empty tree leaves Buttons empty, so the fallback below
                ' applies.
                If frmNastavitve.Tree1.Nodes.Count > 0 Then
                    Buttons.Add("Enabled", False)
                    Buttons.Add("Export", False)
                    Buttons.Add("Graph", False)
                    Buttons.Add("Filter", False)
                    Buttons.Add("Simulation", False)
                End If
            Case "frmAnalize"
                'File General MdiChild
                If Not frmAnalize.ToolStrip2.Visible Then
                    Buttons.Add("Enabled", False)
                    Buttons.Add("Simulation", False)
                    Buttons.Add("Download", False)
                End If
            Case Else
                'ostalo

        End Select


        ' The fallback leaves only ReadMemory, Comm, Interactiv and MemInfo enabled and disables
        ' all other groups.
        If Buttons.Count = 0 Then
            Buttons.Add("Enabled", True)
            Buttons.Add("ReadMemory", True)
            Buttons.Add("Comm", True)
            Buttons.Add("Interactiv", True)
            Buttons.Add("MemInfo", True)
        End If


        For Each D As KeyValuePair(Of String, Object) In MdiControlsEnabled
            Key = D.Key
            Tip = IzlusciNiz("_", Key, 1)
            If Buttons.ContainsKey(Tip) Then
                ' D.Value is late-bound, so any stored object with an Enabled property works.
                D.Value.Enabled = Buttons(Tip)
            Else
                D.Value.Enabled = Not Buttons("Enabled")
            End If
        Next

        ' The dictionary may just have re-enabled Download, so the "FLAG" restriction is applied
        ' again last.
        If Komunikacija.MyComms.Selected = "FLAG" Then
            MDIForm1.mnuDownload.Enabled = False
        End If

    End Sub

    Public Sub ZakleniMDI(ByVal Enabled As Boolean)
        ' Locks or unlocks the three toolbars and the main menu together.
        MDIForm1.ToolCommands.Enabled = Enabled
        MDIForm1.ToolGeneral.Enabled = Enabled
        MDIForm1.ToolStrip2.Enabled = Enabled
        MDIForm1.MainMenu1.Enabled = Enabled
    End Sub

    Public Function GetMeasGroupMaxLen() As Integer

        Dim Gr As Graphics = MDIForm1.CreateGraphics
        Dim MaxL As Integer = 0
        Dim KV As KeyValuePair(Of String, sctMeasGroups)
        Dim SizeF As System.Drawing.SizeF
        For Each KV In MySMA.MeasurGroups
            ' Each group name is measured in the ToolCommands font, and the widest is kept.
            SizeF = Gr.MeasureString(KV.Value.Name, MDIForm1.ToolCommands.Font)
            If SizeF.Width > MaxL Then
                MaxL = CInt(SizeF.Width)
            End If
        Next
        Gr.Dispose()
        ' CInt rounds the widest width, and 10 px of padding is added. With no groups the result
        ' is 10.
        Return MaxL + 10
    End Function

    Public Sub SortListView(ByVal Control As Windows.Forms.ListView, ByVal Column As Byte)

        Dim Hdr As ColHeader = CType(Control.Columns(Column), ColHeader)
        ' The header's direction flips on every call, so repeated sorts of one column alternate
        ' order. The column must be a ColHeader or the cast fails.
        Hdr.ascending = Not Hdr.ascending

        Dim Count As Integer = Control.Items.Count
        Dim x As Integer, SortWrapArray As New ArrayList
        Dim GroupsDictionary As Dictionary(Of String, ListViewGroup)

        Control.BeginUpdate()

        GroupsDictionary = New Dictionary(Of String, ListViewGroup)

        For x = 0 To Count - 1 'Speeds up storage.
            SortWrapArray.Add(New SortWrapper(Control.Items(x), Column))
            If Control.ShowGroups Then
                'To find reference to groups by tag
                GroupsDictionary.Add(CType(Control.Items(x).Tag, String), Control.Items(x).Group)
            End If
        Next

        SortWrapArray.Sort(0, SortWrapArray.Count, New SortWrapper.SortComparer(Hdr.ascending))

        ' All items are removed and re-added in sorted order. Sorting is set to None so the
        ' ListView's own ordering does not rearrange them on Add.
        Control.Items.Clear()
        Control.Sorting = Windows.Forms.SortOrder.None
        Dim Item As System.Windows.Forms.ListViewItem

        For x = 0 To Count - 1
            Item = CType(SortWrapArray(x), SortWrapper).sortItem
            If Control.ShowGroups Then
                'To find reference to groups by tag
                Item.Group = GroupsDictionary(CType(Item.Tag, String))
            End If
            Control.Items.Add(Item)
        Next
        Control.EndUpdate()

        If Control.ShowGroups Then
            GroupsDictionary.Clear()
        End If

    End Sub

    Public Sub SortListViewDir(ByVal Control As Windows.Forms.ListView, ByVal Column As Byte)

        Dim Hdr As ColHeader = CType(Control.Columns(Column), ColHeader)
        Hdr.ascending = Not Hdr.ascending


        Dim Count As Short = CShort(Control.Items.Count - 1), x As Short

        Control.BeginUpdate()

        Dim SortWrapArray As New ArrayList
        For x = 0 To Count
            ' Folder items are left where they are, and only file items are sorted.
            If Not Control.Items(x).ImageKey = "Folder" Then 'Do not take folders
                SortWrapArray.Add(New SortWrapper(Control.Items(x), Column))
            End If
        Next

        SortWrapArray.Sort(0, SortWrapArray.Count, New SortWrapper.SortComparer(Hdr.ascending))

        Dim Item As System.Windows.Forms.ListViewItem
        ' Short counters limit this to 32768 items before CShort overflows.
        Count = CShort(SortWrapArray.Count - 1)

        For x = 0 To Count
            Item = CType(SortWrapArray(x), SortWrapper).sortItem
            ' Move files only
            Control.Items.Remove(Item)
            Control.Items.Add(Item)
        Next

        Control.EndUpdate()

    End Sub

End Module
