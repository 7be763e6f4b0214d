' Sets up one memory read from the device: which memory parts to read, the reading template and
' start date, the target folder and file, and which parts may be formatted. On load it rebuilds
' the tab set, fills the grid and both lists from MyFlash.Parts, then restores the last choices
' from a registry key kept per memory type. Check changes are written straight into MyFlash.Parts.
' The read button stores file, date and template on MyFlash, saves choices to the registry and
' closes with OK. The template combo and date picker update each other, guarded by
' DisableComboChangeEvent so neither handler re-enters the other.
Imports System.IO
Imports System.IO.Ports
Imports System
Public Class frmMemoryInfoRead
    Private Templates As objMemoryTemplates
    ''' <summary>
    ''' Set while one of the combo/date handlers changes the other control, so the other handler
    ''' exits at once instead of undoing that change.
    ''' </summary>
    Private DisableComboChangeEvent As Boolean
    ''' <summary>
    ''' Device serial number; decides whether a chosen folder is written to MyAnalyzes.PathName or
    ''' left to the device's own default folder.
    ''' </summary>
    Private SerNo As String

    Private Sub frmMemoryInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Obrazec.LoadResStrings(Me)

        DisableComboChangeEvent = False
        ' Every designed page is moved into the hidden control, and only the applicable ones are
        ' added back. ToArray takes a snapshot because moving a page removes it from TabControl1
        ' during the loop.
        For Each X As Object In TabControl1.TabPages.Cast(Of TabPage).ToArray()
            TabControlHidden.TabPages.Add(X)
        Next

        TabControl1.TabPages.Add(TabControlHidden.TabPages("ReadMemory"))
        ' Memory below 10 adds MemoryInfo, and above 1 also MemoryFormat: e.g. 1 gives ReadMemory
        ' and MemoryInfo, 5 gives all three, 10 or more gives ReadMemory only.
        If MySMA.Devices(MyFlash.TypeOM).Memory < 10 Then
            If MySMA.Devices(MyFlash.TypeOM).Memory > 1 Then
                TabControl1.TabPages.Add(TabControlHidden.TabPages("MemoryFormat"))
            End If
            TabControl1.TabPages.Add(TabControlHidden.TabPages("MemoryInfo"))
        End If

        TabControl1.SelectedTab = TabControl1.TabPages(MyFlash.SelectedTab)

        ' Order matters: BeriReg reads a registry value for each lstMemoryRead item and selects
        ' from cmbTemplate, so both must already be filled.
        Call PrenosVrednosti()
        Call BeriReg()
    End Sub

    Private Sub PrenosVrednosti()
        Dim Part As Byte
        Dim Mdir As String

        Grid1.Columns.Clear()
        lstFormat.Items.Clear()
        lstMemoryRead.Items.Clear()
        cmbTemplate.Items.Clear()

        ' Each template shows in the combo as a ComboItem carrying its key; that key is what the
        ' registry and MyFlash.ReadingTemplate store.
        Templates = New objMemoryTemplates(MyFlash.DeviceDate, MyFlash.MemoryType)
        For Each X As KeyValuePair(Of String, objMemoryTemplate) In Templates.Items
            cmbTemplate.Items.Add(New ComboItem(X.Key, X.Value.Text))
        Next

        ' cmbTemplate_SelectedIndexChanged clamps template start dates into this range.
        cmbDate.MinDate = MyFlash.MinimumDateAllParts
        cmbDate.MaxDate = MyFlash.DeviceDate

        SerNo = MyFlash.InfoSett.Info.SerNo
        ' Folder is MyAnalyzes.PathName, or the data path when that is empty; a known device
        ' overrides it with its default folder, otherwise the result is written back to PathName.
        Mdir = MyAnalyzes.PathName
        If Mdir = "" Then
            Mdir = MyOptions.PathData
        End If
        If MyDevices.Devices.ContainsKey(SerNo) Then                             'ta naprava je med napravami
            Mdir = MyDevices.Devices(SerNo).PathDefaultFolder                    'default pot iz datoteke naprave
        Else
            MyAnalyzes.PathName = Mdir
        End If

        ' Tag keeps the full path used by cmdRead_Click; Text only shows a form shortened to 35
        ' characters.
        txtPath.Tag = Mdir
        txtPath.Text = DatotekaKratkoIme(Mdir, 35)
        txtFileName.Text = MyFlash.DefaultFileName(MyOptions.FileName) & ".dd2"


        lblMemorySize.Text = ResLang.GetString("Res85_MemorySize") & " " & MyFlash.MemorySize
        lblReadingDate.Text = ResLang.GetString("Res85_ReadingDate") & " " & MyFlash.LastReadingDate

        Grid1.Columns.Add("Col1", ResLang.GetString("Res85_MemoryPart"))
        Grid1.Columns(0).Width = 140
        Grid1.Columns(0).Resizable = DataGridViewTriState.False
        Grid1.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        Grid1.Columns.Add(New ProgressColumn)

        Grid1.Columns.Add("Col3", ResLang.GetString("Res85_Free"))
        Grid1.Columns(2).Width = 100
        Grid1.Columns(2).Resizable = DataGridViewTriState.False
        Grid1.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

        Part = 0
        ' Rows are created first and then filled by the running index Part, since the parts
        ' dictionary is walked, not indexed.
        Grid1.RowCount = MyFlash.Parts.Count
        For Each mp As KeyValuePair(Of String, clsMemoryPart) In MyFlash.Parts
            ' The part key goes into each row and list item Tag so the handlers can map items back
            ' to MyFlash.Parts.
            Grid1.Rows(Part).Tag = mp.Key
            Grid1.Rows(Part).Cells(0).Value = mp.Value.Text
            Grid1.Rows(Part).Cells(1).Value = mp.Value.UsedPercent
            Grid1.Rows(Part).Cells(2).Value = mp.Value.FreeText

            Dim LI1 As ListViewItem = New ListViewItem(mp.Value.Text)
            LI1.Tag = mp.Key
            lstMemoryRead.Items.Add(LI1)

            ' lstFormat_ItemCheck rejects checks on items drawn in GrayText.
            Dim LI As ListViewItem = New DisabledListItem(mp.Value.Text, mp.Value.EnableFormat)
            LI.Tag = mp.Key
            lstFormat.Items.Add(LI)
            Part += 1
        Next
    End Sub

    Private Sub BeriReg()
        Dim tmp As String

        ' Values live under a key per memory type, so each type keeps its own choices; a missing
        ' or empty value means True.
        Dim Official As String = CStr(My.Computer.Registry.GetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Official", "True"))
        If Official = "" Then Official = "True"
        chkOfficial.Checked = CBool(Official)


        Dim Template As String = CStr(My.Computer.Registry.GetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Template", ""))
        ' With no saved template, Template5 is passed to SetCombo.
        If Template = "" Then Template = "Template5"
        Call SetCombo(cmbTemplate, Template)

        For Each X As Object In lstMemoryRead.Items
            ' Missing per-part value means checked. Setting Checked raises
            ' lstMemoryRead_ItemCheck, which copies the state into MyFlash.Parts.
            tmp = CStr(My.Computer.Registry.GetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Part" & X.Tag, ""))
            If tmp = "" Then tmp = "True"
            X.Checked = tmp
        Next
    End Sub
    ''' <summary>
    ''' Writes the same values BeriReg reads; called only from cmdRead_Click, so closing the form
    ''' another way leaves the registry unchanged.
    ''' </summary>
    Private Sub ShraniReg()
        Call My.Computer.Registry.SetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Official", chkOfficial.Checked)
        Call My.Computer.Registry.SetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Template", cmbTemplate.SelectedItem.Key)

        For Each X As Object In lstMemoryRead.Items
            Call My.Computer.Registry.SetValue(MyApp.RegKey & "\Memory\Type" & MyFlash.MemoryType, "Part" & X.Tag, X.Checked)
        Next
    End Sub

    Private Sub lstMemoryRead_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstMemoryRead.ItemCheck
        Dim TagOnlyRead As String = ""      'tag pri samo branju
        Dim TagReadWrite As String = ""     'tag pri branju in pisanju
        ' Finds the keys of the Quality part (read/write) and of the part with type 3 (read-only);
        ' if several match, the last one wins.
        For Each X As KeyValuePair(Of String, clsMemoryPart) In MyFlash.Parts
            If X.Value.PartType = eMemoryPartType.Quality Then TagReadWrite = X.Key
            If X.Value.PartType = 3 Then TagOnlyRead = X.Key
        Next

        ' Keeps read-only from being checked without the Quality part: checking read-only checks
        ' Quality, and unchecking Quality unchecks read-only. Each forced change raises this
        ' handler again for that item.
        If lstMemoryRead.Items(e.Index).Tag = TagOnlyRead And e.NewValue = CheckState.Checked Then      'če kliknem na samo branje ko izberem vključi tudi branje/pisanje
            For Each X As ListViewItem In lstMemoryRead.Items
                If X.Tag = TagReadWrite Then X.Checked = True
            Next
        End If

        If lstMemoryRead.Items(e.Index).Tag = TagReadWrite And e.NewValue = CheckState.Unchecked Then      'če kliknem na branje in pisanje in izločim tudi samo branje
            For Each X As ListViewItem In lstMemoryRead.Items
                If X.Tag = TagOnlyRead Then X.Checked = False
            Next
        End If

        ' Uses e.NewValue because the item's Checked has not changed yet inside ItemCheck.
        MyFlash.Parts(CStr(lstMemoryRead.Items(e.Index).Tag)).Checked = CBool(e.NewValue)
    End Sub
    Private Sub lstMemoryRead_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstMemoryRead.ItemSelectionChanged
        ' Selection is cleared at once so the list works only through its check boxes.
        e.Item.Selected = False
    End Sub

    Private Sub lstFormat_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstFormat.ItemCheck
        ' Overwriting NewValue cancels the check on grayed items.
        If lstFormat.Items(e.Index).ForeColor = Drawing.SystemColors.GrayText Then e.NewValue = CheckState.Unchecked
    End Sub
    Private Sub lstFormat_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstFormat.ItemChecked
        MyFlash.Parts(CStr(e.Item.Tag)).CheckedForFormat = e.Item.Checked

        ' Format is enabled only while at least one item is checked.
        cmdFormat.Enabled = False
        For Each X As Object In lstFormat.Items
            If Not IsNothing(X) Then
                If CBool(X.Checked) Then cmdFormat.Enabled = True
            End If
        Next
    End Sub
    Private Sub lstFormat_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstFormat.ItemSelectionChanged
        e.Item.Selected = False
    End Sub

    Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        MyFlash.FileName = txtPath.Tag & "\" & txtFileName.Text
        ' Adds the extension if the user removed it, e.g. "abc" becomes "abc.dd2".
        If Strings.Right(MyFlash.FileName, 4) <> ".dd2" Then MyFlash.FileName = MyFlash.FileName & ".dd2"
        MyFlash.ReadingStartDate = cmbDate.Value
        MyFlash.ReadingTemplate = cmbTemplate.SelectedItem.Key

        If File.Exists(MyFlash.FileName) Then
            ' If the user refuses to replace the file, the form stays open and nothing is saved.
            If Not MsgReplaceFile(MyFlash.FileName) Then Exit Sub
        End If
        Call MDIForm1.BringToFront()

        ' Hiding and DoEvents let the screen repaint before the caller continues.
        Me.Visible = False
        Call Application.DoEvents()

        Call ShraniReg()

        ' Setting DialogResult on the form returns OK to whoever showed it.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        If DisableComboChangeEvent Then Exit Sub

        ' The template's start date is clamped into the picker range. The flag stops
        ' cmbDate_ValueChanged from selecting a template again.
        Dim StartTime As DateTime = Templates.Items(cmbTemplate.SelectedItem.Key).StartDate
        If StartTime < cmbDate.MinDate Then StartTime = cmbDate.MinDate
        If StartTime > cmbDate.MaxDate Then StartTime = cmbDate.MaxDate

        DisableComboChangeEvent = True
        cmbDate.Value = StartTime
        DisableComboChangeEvent = False
        cmbDate.Visible = Templates.Items(cmbTemplate.SelectedItem.Key).DateComboVisible
    End Sub
    Private Sub cmbDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDate.ValueChanged
        If DisableComboChangeEvent Then Exit Sub
        DisableComboChangeEvent = True

        ' Picks the first template, other than Template1, whose start date falls on the same
        ' calendar day. With no match, the last combo item is selected and Template5 takes the
        ' picked date.
        For Each X As Object In cmbTemplate.Items
            Dim TempName As String = X.Key
            If TempName <> "Template1" And DateAndTime.Day(Templates.Items(TempName).StartDate) = DateAndTime.Day(cmbDate.Value) And Month(Templates.Items(TempName).StartDate) = Month(cmbDate.Value) And Year(Templates.Items(TempName).StartDate) = Year(cmbDate.Value) Then
                cmbTemplate.SelectedItem = X
                DisableComboChangeEvent = False
                Exit Sub
            End If
        Next

        cmbTemplate.SelectedIndex = cmbTemplate.Items.Count - 1
        Templates.Items("Template5").StartDate = cmbDate.Value

        DisableComboChangeEvent = False
    End Sub
    Private Sub cmdFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormat.Click
        ' The CheckedForFormat flags on MyFlash.Parts are kept current by lstFormat_ItemChecked
        ' before this runs.
        Call RefreshCommunication("EraseMemory", True, "")
    End Sub

    Private Sub cmdPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPath.Click
        FolderDialog1.SelectedPath = CStr(txtPath.Tag)
        If FolderDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Tag = FolderDialog1.SelectedPath
            txtPath.Text = DatotekaKratkoIme(FolderDialog1.SelectedPath, 35)

            ' For a known device the chosen folder applies to this reading only and is not saved
            ' as PathName.
            If MyDevices.Devices.ContainsKey(SerNo) = False Then
                MyAnalyzes.PathName = FolderDialog1.SelectedPath
            End If
        End If

    End Sub

    Private Sub txtFileName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFileName.Validating
        ' Cancelling keeps focus in the box until the name passes IsValidTableName.
        If Not IsValidTableName(txtFileName.Text, False) Then
            Call MsgInvalidFileName()
            e.Cancel = True
        End If
    End Sub

    Private Sub lstFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFormat.SelectedIndexChanged
        ' Recomputes the Format button state on selection changes as well.
        cmdFormat.Enabled = lstFormat.CheckedItems.Count > 0
    End Sub
End Class
