''' <summary>
''' Edits one alarm setting, named by SettKey, and writes it back when OK is clicked. On load,
''' PrenosVrednosti copies the stored registers into the controls: Reg "1" holds the parameter
''' index, Reg "2" holds the flag bits, Reg "3" holds the limit in hundredths of a percent, and one
''' bit of A_Flag or A_Flag1 holds the enable state. Choosing a parameter from the popup
''' (Cmd_DynamicMenu_Click, or TxtMenu_KeyPress for harmonics) and editing the limit all go through
''' DolociProcent. That routine validates the limit and enables OK only when the value is valid. The
''' fields AlarmParam, Group, HarmonicNo and CapIndOffset, together with the Tag values on
''' cmdFunction and cmdEqual, carry the state between these handlers and OK_Button_Click.
''' </summary>
Public Class EditAlarms
    Public SettKey As String
    Dim AlarmParam As Short
    Dim Group As Short
    Dim HarmonicNo As Short = 0
    Dim CapIndOffset As Byte = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim Index As Byte
        Dim sFlag As String

        ' An index missing from Proc100.Params is stored as 0. For the harmonic groups, the stored
        ' index is AlarmParam shifted by HarmonicNo - 1, so harmonic 1 stores AlarmParam
        ' unchanged.
        If MySettings.Proc100.Params.ContainsKey(AlarmParam) Then
            Group = MySettings.Proc100.Params(AlarmParam).MeasGroup
            Select Case Group
                Case 300, 310, 320
                    'v skupini FFT harmonske komponente algoritem opera nad indexi merilnih mest in harmonskih komponent
                    MySettings.Settings(SettKey).Reg("1").New_ValueDec = AlarmParam + HarmonicNo - 1
                Case Else
                    MySettings.Settings(SettKey).Reg("1").New_ValueDec = AlarmParam
            End Select
        Else
            MySettings.Settings(SettKey).Reg("1").New_ValueDec = 0
        End If

        ' The existing Reg "2" value is read first so that any bits not rewritten below are kept.
        ' Bits 7, 6, 5 and 4 are the same positions that PrenosVrednosti decodes into the
        ' controls.
        Dim L As Integer = MySettings.Settings(SettKey).Reg("2").New_ValueDec

        Call VkljuciBit(L, 7, cmdFunction.Tag)
        Call VkljuciBit(L, 6, cmdEqual.Tag)

        If chkRelay.Checked Then
            Call VkljuciBit(L, 4, 1)
        Else
            Call VkljuciBit(L, 4, 0)
        End If
        If chkBeep.Checked Then
            Call VkljuciBit(L, 5, 1)
        Else
            Call VkljuciBit(L, 5, 0)
        End If

        MySettings.Settings(SettKey).Reg("2").New_ValueDec = CStr(L)

        ' The percent label is stored scaled by 100, so 12.5 is written as 1250. PrenosVrednosti
        ' divides by 100 when reading it back.
        MySettings.Settings(SettKey).Reg("3").New_ValueDec = CDbl(LblProcent.Text) * 100

        '----- omogočitev alarma (A_Flag)
        Index = CByte(Val(Microsoft.VisualBasic.Right(SettKey, SettKey.Length - 7)))
        sFlag = "A_Flag"
        If Index > 16 Then
            Index = Index - 16
            sFlag = "A_Flag1"
        End If

        L = MySettings.Settings(sFlag).Reg("1").New_ValueDec
        If chkEnabled.Checked Then
            Call VkljuciBit(L, Index - 1, 1)
        Else
            Call VkljuciBit(L, Index - 1, 0)
        End If

        MySettings.Settings(sFlag).Reg("1").New_ValueDec = CStr(L)
    End Sub

    Private Sub EditAlarms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resource strings are loaded before PrenosVrednosti so that its own captions, set from
        ' ResLang and ComboSettings, are not overwritten afterwards.
        Call LoadResStrings(Me)

        Call PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Dim sFlag As String
        Dim Index As Byte
        Dim UnitType As String
        Dim Value As Double
        Dim sTemp As String = ""

        AlarmParam = MySettings.Settings(SettKey).Reg("1").New_ValueDec
        cmdParameter.Tag = AlarmParam
        ' HarmonicNo is taken from the stored index, so a harmonic alarm shows its harmonic number
        ' next to the parameter name and the short name.
        HarmonicNo = HarmonicNumber(AlarmParam)

        If MySettings.Proc100.Params.ContainsKey(AlarmParam) Then
            Group = MySettings.Proc100.Params(AlarmParam).MeasGroup
            ' CapIndOffset starts at 0 for every known parameter. Its value at the end of this
            ' routine decides whether cmdCapInd shows the inductive or the capacitive caption.
            CapIndOffset = 0
            Select Case Group
                Case 300, 310, 320
                    'v skupini FFT harmonske komponente algoritem opera nad indexi merilnih mest in harmonskih komponent
                    cmdParameter.Text = MySettings.Proc100.Params(AlarmParam).Name & " " & HarmonicNo
                    lblParam.Text = MySMA.Measurements(MySettings.Proc100.Params(AlarmParam).MeasKey).ShortName & HarmonicNo
                Case Else
                    cmdParameter.Text = MySettings.Proc100.Params(AlarmParam).Name
                    If MySMA.Measurements.ContainsKey(MySettings.Proc100.Params(AlarmParam).MeasKey) Then
                        lblParam.Text = MySMA.Measurements(MySettings.Proc100.Params(AlarmParam).MeasKey).ShortName
                    Else
                        lblParam.Text = ""
                    End If
            End Select
        Else
            cmdParameter.Text = "-"
        End If

        UnitType = MySettings.Proc100.GetUnit(AlarmParam, True)

        ' Groups 100 and 105 show no unit. The same test is repeated wherever a new parameter is
        ' selected.
        If Group = 100 Or Group = 105 Then
            lblUnit.Text = ""
        Else
            lblUnit.Text = UnitType
        End If

        Call NapolniMenu()


        '------------------------------------------------------------------------------------
        sTemp = MySettings.Settings(SettKey).Reg("2").New_ValueHex

        cmdFunction.Tag = Decode_Bit(sTemp, 7, 7)

        ' A Max of 1 means the function choice cannot be used, so it is forced to the first combo
        ' entry and locked. OK then writes 0 to bit 7.
        If MySettings.Settings(SettKey).Max = 1 Then
            cmdFunction.Tag = 0
            cmdFunction.Enabled = False
        Else
            cmdFunction.Enabled = True
        End If

        cmdFunction.Text = MySMA.ComboSettings("cbx_Val_MD").Item(cmdFunction.Tag).Text

        If Decode_Bit(sTemp, 4, 4) Then
            chkRelay.Checked = True
        Else
            chkRelay.Checked = False
        End If

        If Decode_Bit(sTemp, 5, 5) Then
            chkBeep.Checked = True
        Else
            chkBeep.Checked = False
        End If

        ' The same alarm number split as in OK_Button_Click picks A_Flag or A_Flag1 and the bit
        ' (Index - 1) that holds the enable state.
        Index = CByte(Val(Microsoft.VisualBasic.Right(SettKey, SettKey.Length - 7)))
        sFlag = MySettings.Settings("A_Flag").Reg("1").New_ValueHex
        If Index > 16 Then
            Index = Index - 16
            sFlag = MySettings.Settings("A_Flag1").Reg("1").New_ValueHex
        End If

        If Decode_Bit(sFlag, Index - 1, Index - 1) Then
            chkEnabled.Checked = True
        Else
            chkEnabled.Checked = False
        End If

        '------------------------------------------------------------------------------------

        cmdEqual.Tag = Decode_Bit(sTemp, 6, 6)
        cmdEqual.Text = MySMA.ComboSettings("cbx_Compare").Item(cmdEqual.Tag).Text

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        LblProcent.Text = Decode_SignedInteger(MySettings.Settings(SettKey).Reg("3").New_ValueDec) / 100

        If LblProcent.Text <> "" Then
            Value = MySettings.Proc100.GetProc2Value(AlarmParam, LblProcent.Text, "", 0, True)

            If MySettings.Proc100.Params.ContainsKey(AlarmParam) Then
                ' For CapInd parameters, the numeric limit is converted into its cap/ind text
                ' form, passing the current CapIndOffset.
                If MySettings.Proc100.Params(AlarmParam).Flag = "CapInd" Then
                    Value = MySettings.Proc100.GetTextCapInd(Value, CapIndOffset, False)
                End If
            End If

            ' Setting txtMeja raises TextChanged, which runs DolociProcent. That recomputes
            ' LblProcent from the limit and enables or disables OK.
            txtMeja.Text = Value
        Else
            txtMeja.Text = 0
        End If

        ' When the device has no relay output, the relay box is also unchecked, so OK clears bit
        ' 4. The beep check below does the same for bit 5.
        If MySettings.IO_Types.ContainsRelayOutput() Then
            chkRelay.Enabled = True
        Else
            chkRelay.Enabled = False
            chkRelay.Checked = False
        End If

        If MySMA.DevGamas(MySMA.Devices(MySettings.Info.DeviceTypeOM).Gama).Beep Then
            chkBeep.Enabled = True
        Else
            chkBeep.Enabled = False
            chkBeep.Checked = False
        End If

        If CapIndOffset > 0 Then
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
        Else
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Cap")
        End If

        '-- Visibility
        Call ControlsVisible(Group)
    End Sub

    ''' <summary>
    ''' Switches the form between limit-style alarms and status-style alarms (groups 235, 240 and
    ''' 250). For status alarms, the limit controls are hidden and the compare bit is edited through
    ''' cmdStatus instead of cmdEqual.
    ''' </summary>
    Private Sub ControlsVisible(ByVal Group As Short)
        '-------- Vidnost posameznih kontrol

        Dim Vidno As Boolean = True

        Select Case Group
            Case 100, 105
                ' Groups 100 and 105 force the function choice to 0 and lock it, but still allow
                ' the compare direction to be changed.
                cmdFunction.Tag = 0
                cmdFunction.Enabled = False
                cmdEqual.Text = MySMA.ComboSettings("cbx_Compare").Item(cmdEqual.Tag).Text()
                cmdEqual.Enabled = True
            Case 235, 240
                cmdFunction.Tag = 0
                cmdFunction.Enabled = False
                Vidno = False
                ' Status groups get a fixed limit of 50. Because this raises TextChanged,
                ' DolociProcent still fills LblProcent, which OK writes to Reg "3".
                txtMeja.Text = 50
                cmdEqual.Text = ResLang.GetString("Res01_00_Equal")
                cmdEqual.Enabled = False
                ' cmdStatus reads its caption from cbx_Compare1 using cmdEqual.Tag, so bit 6 still
                ' comes from cmdEqual.Tag when OK is clicked.
                cmdStatus.Text = MySMA.ComboSettings("cbx_Compare1").Item(cmdEqual.Tag).Text
            Case 250
                cmdFunction.Tag = 0
                cmdFunction.Enabled = False
                Vidno = False
                txtMeja.Text = 50
                cmdEqual.Text = ResLang.GetString("Res01_00_Equal")
                cmdEqual.Enabled = False
                cmdStatus.Text = MySMA.ComboSettings("cbx_Result").Item(cmdEqual.Tag).Text
            Case Else
                ' The function toggle is only re-enabled here, never disabled. A locked state left
                ' by PrenosVrednosti or by an earlier status group therefore stays locked unless
                ' Max is above 1.
                If MySettings.Settings(SettKey).Max > 1 Then
                    cmdFunction.Enabled = True
                End If
                cmdEqual.Text = MySMA.ComboSettings("cbx_Compare").Item(cmdEqual.Tag).Text
                cmdEqual.Enabled = True
        End Select

        txtMeja.Visible = Vidno
        LblProcent.Visible = Vidno
        lblProc.Visible = Vidno
        lblUnit.Visible = Vidno
        If Vidno Then
            cmdStatus.Visible = False
        Else
            cmdStatus.Visible = True
        End If

        cmdFunction.Text = MySMA.ComboSettings("cbx_Val_MD").Item(cmdFunction.Tag).Text

        cmdCapInd.Visible = False
        If MySettings.Proc100.Params.ContainsKey(AlarmParam) Then
            If MySettings.Proc100.Params(AlarmParam).Flag = "CapInd" Then
                cmdCapInd.Visible = True
            End If
        Else
            ' With no known parameter, the percent and the short name are cleared.
            LblProcent.Text = ""
            lblParam.Text = ""
        End If

    End Sub

    Private Sub cmdParameter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParameter.Click
        'prikaz menija merjenih parametrov
        PopupMnu.Show(cmdParameter, 0, cmdParameter.Height - 1)
    End Sub

    ''' <summary>
    ''' Handles clicks on ordinary parameter items created in NapolniMenu. The item's Name carries
    ''' the Proc100.Params key, which becomes the new AlarmParam.
    ''' </summary>
    Public Sub Cmd_DynamicMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim UnitType As String

        AlarmParam = sender.Name
        cmdParameter.Tag = AlarmParam
        cmdParameter.Text = sender.Text

        Group = MySettings.Proc100.Params(AlarmParam).MeasGroup
        lblParam.Text = MySMA.Measurements(MySettings.Proc100.Params(AlarmParam).MeasKey).ShortName

        UnitType = MySettings.Proc100.GetUnit(AlarmParam, True)

        If Group = 100 Or Group = 105 Then
            lblUnit.Text = ""
        Else
            lblUnit.Text = UnitType
        End If

        ' The current percent is kept across the change of parameter but clamped to the new
        ' parameter's ProcMin..ProcMax range. For example, 120 with a ProcMax of 100 becomes 100;
        ' the result is then converted back into a limit in the new units.
        Dim DefValue As Single = 0
        If LblProcent.Text <> "" Then
            DefValue = LblProcent.Text
        End If
        If DefValue > MySettings.Proc100.Params(AlarmParam).ProcMax Then DefValue = MySettings.Proc100.Params(AlarmParam).ProcMax
        If DefValue < MySettings.Proc100.Params(AlarmParam).ProcMin Then DefValue = MySettings.Proc100.Params(AlarmParam).ProcMin

        ' Writing txtMeja triggers DolociProcent, which validates the new limit against the new
        ' parameter.
        txtMeja.Text = MySettings.Proc100.GetProc2Value(AlarmParam, DefValue, "", 0, True)

        ControlsVisible(Group)
    End Sub

    Private Sub TxtMenu_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'enter pritisk v text boxu -> prikaz izbire meni
        Dim UnitType As String
        ' Only Enter is acted on. Text outside 1 to the device's HarmonicMax leaves the popup open
        ' and the keypress unhandled.
        If e.KeyChar = Chr(13) Then
            If Not Preveri_Min_Max(CStr(sender.Text), 1, MySMA.Devices(MySettings.Info.DeviceTypeOM).HarmonicMax, 0, "") Then
                Exit Sub
            Else
                e.Handled = True

                ' The text box's Tag holds the key of the harmonic parameter's first entry, so
                ' harmonic n maps to Tag + n - 1. With Tag 400 and text 3, AlarmParam becomes 402.
                AlarmParam = CShort(Val(sender.Tag) + Val(sender.Text) - 1)

                cmdParameter.Tag = AlarmParam

                HarmonicNo = HarmonicNumber(AlarmParam)
                cmdParameter.Text = MySettings.Proc100.Params(AlarmParam).Name & " " & HarmonicNo
                lblParam.Text = MySMA.Measurements(MySettings.Proc100.Params(AlarmParam).MeasKey).ShortName & HarmonicNo

                Group = MySettings.Proc100.Params(AlarmParam).MeasGroup

                UnitType = MySettings.Proc100.GetUnit(AlarmParam, True)
                If Group = 100 Or Group = 105 Then
                    lblUnit.Text = ""
                Else
                    lblUnit.Text = UnitType
                End If

                ' Unlike Cmd_DynamicMenu_Click, the current percent is converted without clamping
                ' to ProcMin/ProcMax. DolociProcent then flags an out-of-range result.
                If LblProcent.Text <> "" Then
                    txtMeja.Text = MySettings.Proc100.GetProc2Value(AlarmParam, LblProcent.Text, "", 0, True)
                Else
                    txtMeja.Text = 0
                End If

                Call ControlsVisible(Group)

                PopupMnu.Hide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the two cbx_Val_MD entries. The Tag is what OK writes into bit 7.
    ''' </summary>
    Private Sub cmdFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFunction.Click

        If cmdFunction.Tag = 0 Then
            cmdFunction.Tag = 1
        Else
            cmdFunction.Tag = 0
        End If
        cmdFunction.Text = MySMA.ComboSettings("cbx_Val_MD").Item(cmdFunction.Tag).Text
    End Sub

    ''' <summary>
    ''' Toggles the compare direction between the two cbx_Compare entries. The Tag is what OK writes
    ''' into bit 6.
    ''' </summary>
    Private Sub cmdEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEqual.Click

        If cmdEqual.Tag = 0 Then
            cmdEqual.Tag = 1
        Else
            cmdEqual.Tag = 0
        End If
        cmdEqual.Text = MySMA.ComboSettings("cbx_Compare").Item(cmdEqual.Tag).Text
    End Sub

    ''' <summary>
    ''' Status groups flip the same cmdEqual.Tag bit as cmdEqual_Click, but keep cmdEqual fixed at
    ''' "Equal" and show the choice on cmdStatus. Group 250 uses cbx_Result, and other status groups
    ''' use cbx_Compare1.
    ''' </summary>
    Private Sub cmdStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatus.Click

        If cmdEqual.Tag = 0 Then
            cmdEqual.Tag = 1
        Else
            cmdEqual.Tag = 0
        End If
        cmdEqual.Text = ResLang.GetString("Res01_00_Equal")

        Dim CompItem As String = "cbx_Compare1"
        If Group = 250 Then
            CompItem = "cbx_Result"
        End If
        cmdStatus.Text = MySMA.ComboSettings(CompItem).Item(cmdEqual.Tag).Text
    End Sub

    ''' <summary>
    ''' Every change to the limit re-runs validation, so OK_Button stays disabled while the text is
    ''' invalid.
    ''' </summary>
    Private Sub txtMeja_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMeja.TextChanged
        Call DolociProcent(txtMeja.Text, LblProcent)
    End Sub

    ''' <summary>
    ''' The lblProcent parameter hides the form's LblProcent of the same name. All callers pass the
    ''' form's label. An invalid limit clears the percent, disables OK and colours txtMeja pink; a
    ''' valid limit restores the window colour.
    ''' </summary>
    Private Sub DolociProcent(ByVal Meja As String, ByVal lblProcent As Label)
        Dim Value As Single

        ' With no known parameter, the limit is treated as empty, so OK stays disabled.
        If Not MySettings.Proc100.Params.ContainsKey(AlarmParam) Then
            Meja = ""
        End If

        If Meja = "" Or Not IsNumeric(Meja) Then
            lblProcent.Text = ""
            OK_Button.Enabled = False
            txtMeja.BackColor = Color.LightPink
        Else
            If MySettings.Proc100.Params(AlarmParam).Flag = "CapInd" Then
                ' CapInd limits must lie between -1 and 1. In inductive mode (CapIndOffset above
                ' 0), the value is mirrored as 2 - Meja before conversion, so 0.9 becomes 1.1.
                If Meja > 1 Or Meja < -1 Then
                    lblProcent.Text = ""
                    OK_Button.Enabled = False
                    txtMeja.BackColor = Color.LightPink
                    Exit Sub
                End If

                If CapIndOffset > 0 Then
                    Meja = 2 - Meja
                End If
            End If

            Value = MySettings.Proc100.GetValue2Proc(AlarmParam, Meja, "")

            ' The percent from GetValue2Proc must fall within the parameter's ProcMin..ProcMax
            ' range. It is shown with two decimals, which is the precision OK keeps after scaling
            ' by 100.
            If Value > MySettings.Proc100.Params(AlarmParam).ProcMax Or Value < MySettings.Proc100.Params(AlarmParam).ProcMin Then
                lblProcent.Text = ""
                OK_Button.Enabled = False
                txtMeja.BackColor = Color.LightPink
            Else
                lblProcent.Text = Fmt(Value, 2)
                OK_Button.Enabled = True
                txtMeja.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Window)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the parameter popup, offering only parameters that are alarm-capable, enabled, tied
    ''' to a measurement (MeasKey above 0) and matching the current connection.
    ''' </summary>
    Private Sub NapolniMenu()
        Dim MenuTitle As Collection = New Collection  'title menu - posamezne skupine
        Dim Filter As String

        Dim imgGrupa As Image
        Dim MiGroup As New ToolStripMenuItem
        Dim miParameter As ToolStripMenuItem         'element menija-parameter
        Dim NewTextBox As ToolStripTextBox

        PopupMnu.Items.Clear()
        MenuTitle.Clear()

        ' The filter is the connection value wrapped in asterisks. InStr searches for it as
        ' literal text, so a parameter's Connection string must contain, for example, "*0*" to be
        ' listed when there is no C_Connect setting.
        Filter = "*0*"
        If MySettings.Settings.ContainsKey("C_Connect") Then
            Filter = "*" & MySettings.Settings("C_Connect").Reg("1").New_ValueDec & "*"
        End If

        For Each Item In MySettings.Proc100.Params
            ' InStr returns a match position, so any match counts as true when combined with the
            ' other tests.
            If Item.Value.Alarm And Item.Value.Enabled And InStr(1, Item.Value.Connection, Filter, CompareMethod.Binary) And Item.Value.MeasKey > 0 Then

                imgGrupa = MDIForm1.imgMeasGroups.Images(MySMA.MeasurGroups(Item.Value.MeasGroup).Image)

                MiGroup = New ToolStripMenuItem(MySMA.MeasurGroups(Item.Value.MeasGroup).Name, imgGrupa, Nothing, "G_" & Item.Value.MeasGroup)

                ' A group heading is created on every pass, but it is added to the popup only the
                ' first time its MeasGroup is seen.
                If Not MenuTitle.Contains(Item.Value.MeasGroup) Then
                    MenuTitle.Add(MiGroup, Item.Value.MeasGroup)
                    PopupMnu.Items.Add(MiGroup)
                End If

                Select Case Item.Value.MeasGroup
                    Case 300, 310, 320 ' harmonske komponente
                        ' Harmonic parameters have no click handler. Instead they get a submenu
                        ' text box where the harmonic number is typed and confirmed with Enter in
                        ' TxtMenu_KeyPress.
                        miParameter = New ToolStripMenuItem(Item.Value.Name, Nothing, Nothing, Item.Key)

                        NewTextBox = New ToolStripTextBox
                        NewTextBox.Text = 1

                        NewTextBox.Tag = Item.Key
                        ' Two characters allow harmonic numbers up to 99. TxtMenu_KeyPress
                        ' enforces the device's HarmonicMax.
                        NewTextBox.MaxLength = 2

                        AddHandler NewTextBox.KeyPress, AddressOf TxtMenu_KeyPress

                        miParameter.DropDownItems.Add(NewTextBox)

                    Case Else
                        ' The item's name is set to the parameter key, which Cmd_DynamicMenu_Click
                        ' reads back from sender.Name.
                        miParameter = New ToolStripMenuItem(Item.Value.Name, Nothing, AddressOf Cmd_DynamicMenu_Click, Item.Key)
                End Select

                MenuTitle.Item(Item.Value.MeasGroup).DropDownItems.Add(miParameter)

            End If
        Next

    End Sub

    Private Sub cmdCapInd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapInd.Click
        ' Toggles the offset between 0 (capacitive) and 2 (inductive), then recomputes the
        ' percent, since DolociProcent mirrors the limit when the offset is above 0.
        If CapIndOffset = 0 Then
            CapIndOffset = 2
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
        Else
            CapIndOffset = 0
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Cap")
        End If
        Call DolociProcent(txtMeja.Text, LblProcent)
    End Sub
End Class
