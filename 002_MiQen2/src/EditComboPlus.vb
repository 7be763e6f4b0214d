''' <summary>
''' Edits one device setting, chosen by SettKey, in a dialog whose layout depends on the setting's
''' DecodeText: AlarmSignal, PushPeriod, PushDelay or LogicInput. On load, PrenosVrednosti fills the
''' combos from MySMA.ComboSettings and sets the controls from the setting's Reg(1) and Reg(2)
''' pending values. Combo1's selection handler then shows or enables the second control that the
''' chosen option needs. OK converts the controls back into the same two registers, mirroring the
''' load conversions. SettKey must be assigned before the form loads, because every handler indexes
''' MySettings.Settings with it.
''' </summary>
Public Class EditComboPlus
    Public SettKey As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim intTmp As Integer

        Select Case MySettings.Settings(SettKey).DecodeText

            Case "AlarmSignal"
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Combo1.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = Val(UpDown1.Value)

            Case "PushPeriod"
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Combo1.SelectedItem.Key
                ' Only the hour and minute of the picker are kept; Code_TimeT9A turns them into
                ' the hex form that Reg(2) holds.
                MySettings.Settings(SettKey).Reg(2).New_ValueHex = DecodeSettMeas.Code_TimeT9A(Hour(Time1.Value), Minute(Time1.Value))

            Case "PushDelay"
                ' The combo key is a mode and not the stored value: key -1 is stored as 65535, key
                ' 0 as 0, and key 1 stores the seconds from UpDown1, so key 1 with 30 seconds
                ' writes 30.
                intTmp = Combo1.SelectedItem.Key
                If intTmp = -1 Then intTmp = 65535
                If intTmp = 1 Then intTmp = Val(UpDown1.Value)
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = intTmp

            Case "LogicInput"
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Combo1.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = Combo2.SelectedItem.Key

        End Select

    End Sub

    Private Sub EditComboPlus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Resource strings are applied before PrenosVrednosti, which then overwrites the labels
        ' with texts specific to the setting.
        LoadResStrings(Me)
        ' Mono draws a right-aligned NumericUpDown's text under its buttons.
        If Environment.OSVersion.Platform = PlatformID.Unix Then UpDown1.TextAlign = HorizontalAlignment.Left
        PrenosVrednosti()

    End Sub

    Private Sub PrenosVrednosti()
        ' Privzeta postavitev za DATE
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        ' Time1 and Combo2 are stacked on UpDown1's spot; each layout makes at most one of them
        ' visible.
        Time1.Top = UpDown1.Top
        Time1.Left = UpDown1.Left
        Combo2.Top = UpDown1.Top

        Select Case MySettings.Settings(SettKey).DecodeText

            ' 2 * NUMERIC
            Case "AlarmSignal"
                Label1.Text = ResLang.GetString("Res50_Relay_Output_Sig")
                Label2.Text = ResLang.GetString("Res50_Relay_Output_Len")
                Label2.Visible = True
                UpDown1.Visible = True
                lblAllowed.Visible = True
                Time1.Visible = False
                Combo2.Visible = False

                For Each itm In MySMA.ComboSettings("cbx_AlarOut")
                    Dim bAdded As Boolean
                    ' An alarm item is added only when AddToCombo accepts its key against the
                    ' setting's Min, formatted by CodeHex.
                    bAdded = AddToCombo(CodeHex(MySettings.Settings(SettKey).Min, 4, "Int"), itm.Value.Key)
                    If bAdded Then
                        Dim objTemp As ComboItem = itm.Value
                        Combo1.Items.Add(objTemp)
                    End If
                Next

                SetCombo(Combo1, MySettings.Settings(SettKey).Reg(1).New_ValueDec)

                UpDown1.Maximum = MySettings.Settings(SettKey).Max
                ' A maximum of exactly 255 allows 0; every other maximum starts the range at 1.
                If UpDown1.Maximum = 255 Then
                    UpDown1.Minimum = 0
                Else
                    UpDown1.Minimum = 1
                End If
                ' Value is assigned after Minimum and Maximum, because a NumericUpDown throws when
                ' given a value outside its current range.
                UpDown1.Value = Val(MySettings.Settings(SettKey).Reg(2).New_ValueDec)
                lblAllowed.Text = "(" & UpDown1.Minimum & " ... " & UpDown1.Maximum & ")"

                ' COMBO+TIME
            Case "PushPeriod"
                Label1.Text = ResLang.GetString("Res50_Push_Period")
                Label2.Text = ResLang.GetString("Res50_Push_Time")
                UpDown1.Visible = False
                lblAllowed.Visible = False
                Label2.Enabled = True
                Combo2.Visible = False

                Dim strTmp As String
                strTmp = MySettings.Settings(SettKey).Action1_Flag

                ' Action1_Flag picks which push-period list is used, and here the filter is built
                ' from Max rather than Min.
                For Each itm In MySMA.ComboSettings("cbx_PushPer" & strTmp)
                    Dim bAdded As Boolean
                    bAdded = AddToCombo(CodeHex(MySettings.Settings(SettKey).Max, 4, "Int"), itm.Value.Key)
                    If bAdded Then
                        Dim objTemp As ComboItem = itm.Value
                        Combo1.Items.Add(objTemp)
                    End If
                Next

                SetCombo(Combo1, MySettings.Settings(SettKey).Reg(1).New_ValueDec)

                Dim Minute As Byte
                Dim Hour As Byte
                Dim strTmp1 As String

                strTmp1 = DecodeSettMeas.Decode_TimeT9A(MySettings.Settings(SettKey).Reg(2).New_ValueHex)

                ' If the decoded text is empty, the picker falls back to 00:00.
                Hour = 0
                If strTmp1 <> "" Then Hour = IzlusciNiz(":", strTmp1, 1)

                Minute = 0
                If strTmp1 <> "" Then Minute = strTmp1

                ' The date part is fixed, since only the time of day is read back on OK.
                Time1.Value = DateSerial(2012, 1, 1) & " " & TimeSerial(Hour, Minute, 0)

                ' NUM+COMBO
            Case "PushDelay"
                Label1.Text = ResLang.GetString("Res50_Push_Delay")
                Label2.Text = ResLang.GetString("Res50_Push_Seconds")
                UpDown1.Visible = True
                lblAllowed.Visible = True
                Time1.Visible = False
                Label2.Enabled = True
                lblAllowed.Enabled = True
                UpDown1.Enabled = True
                Combo2.Visible = False

                ' Three fixed options with keys -1, 0 and 1; the key-1 option sits at index 2,
                ' which the selection handler relies on.
                Combo1.Items.Add(New ComboItem(-1, ResLang.GetString("Res32_PushDelay_1")))
                Combo1.Items.Add(New ComboItem(0, ResLang.GetString("Res32_PushDelay_0")))
                Combo1.Items.Add(New ComboItem(1, ResLang.GetString("Res32_PushDelay_3")))


                UpDown1.Minimum = MySettings.Settings(SettKey).Min
                UpDown1.Maximum = MySettings.Settings(SettKey).Max
                ' The default is the minimum, so the control stays in range when the stored value
                ' is not a seconds count.
                UpDown1.Value = UpDown1.Minimum
                lblAllowed.Text = "(" & UpDown1.Minimum & " ... " & UpDown1.Maximum & ")"

                Dim intTmp As Integer
                intTmp = MySettings.Settings(SettKey).Reg(1).New_ValueDec
                ' 65535 is mapped to -1 first, so it never counts as a seconds value. A stored 30
                ' puts 30 in UpDown1 and selects key 1, while a stored 0 selects key 0.
                If intTmp = 65535 Then intTmp = -1
                If intTmp > 0 Then
                    UpDown1.Value = intTmp
                    intTmp = 1
                End If
                SetCombo(Combo1, intTmp)

                ' 2 * COMBO
            Case "LogicInput"
                Label1.Text = ResLang.GetString("Res50_DigLevel_Input")
                Label2.Text = ResLang.GetString("Res50_DigLevel_Level")
                Label2.Visible = True
                UpDown1.Visible = False
                lblAllowed.Visible = False
                Time1.Visible = False
                Label2.Enabled = True
                Combo2.Visible = True

                ' The device's digital-input bit description decides which inputs are offered.
                Dim Rabim As String = MySettings.IO_Types.DigitalInputBits

                For Each itm In MySMA.ComboSettings("cbx_DigInput")
                    Dim bAdded As Boolean
                    bAdded = AddToCombo(Rabim, itm.Value.Key)
                    If bAdded Then
                        Dim objTemp As ComboItem = itm.Value
                        Combo1.Items.Add(objTemp)
                    End If
                Next

                SetCombo(Combo1, MySettings.Settings(SettKey).Reg(1).New_ValueDec)

                Dim itmx As ComboItem

                For Each itm In MySMA.ComboSettings("cbx_Compare1")
                    itmx = itm.Value
                    Combo2.Items.Add(itmx)
                Next


                SetCombo(Combo2, MySettings.Settings(SettKey).Reg(2).New_ValueDec)
                ' If the stored level matches no item, the first one is selected so that OK always
                ' finds a selection.
                If Combo2.SelectedIndex = -1 AndAlso Combo2.Items.Count > 0 Then
                    Combo2.SelectedIndex = 0
                End If

        End Select

        ' This fallback covers every layout. Setting SelectedIndex raises SelectedIndexChanged,
        ' which applies the initial visibility for the chosen option.
        If Combo1.SelectedIndex = -1 AndAlso Combo1.Items.Count > 0 Then
            Combo1.SelectedIndex = 0
        End If

    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged

        Select Case MySettings.Settings(SettKey).DecodeText

            Case "AlarmSignal"
                ' Only keys 2, 7 and 8 use the length value; with any other key, the number and
                ' its labels are greyed out.
                Select Case Combo1.SelectedItem.Key
                    Case 2, 7, 8
                        UpDown1.Enabled = True
                        Label2.Enabled = True
                        lblAllowed.Enabled = True
                    Case Else
                        UpDown1.Enabled = False
                        Label2.Enabled = False
                        lblAllowed.Enabled = False
                End Select

            Case "PushPeriod"
                ' The time picker is needed only for key 2.
                If Combo1.SelectedItem.Key = 2 Then
                    Time1.Visible = True
                    Label2.Visible = True
                Else
                    Time1.Visible = False
                    Label2.Visible = False
                End If

            Case "PushDelay"
                ' This case tests the index and not the key; index 2 is the key-1 seconds option
                ' added third during loading.
                If Combo1.SelectedIndex = 2 Then
                    UpDown1.Visible = True
                    Label2.Visible = True
                    lblAllowed.Visible = True
                Else
                    UpDown1.Visible = False
                    Label2.Visible = False
                    lblAllowed.Visible = False
                End If

        End Select
    End Sub

End Class
