''' <summary>
''' Edits one alarm's stored register values: the watched parameter, the comparison mode and two
''' limits. On load, the stored registers are read into the controls, with the limits shown in the
''' parameter's own units. Editing a limit text box converts it back to a percentage in the matching
''' label. OK writes the selected parameter, the inverted comparison tag and both labels times 100
''' into the New_ValueDec fields. The popup menu switches the parameter, and the current percentages
''' are then re-expressed in the new parameter's units.
''' </summary>
Public Class EditAlarmsMIQ
    ''' <summary>
    ''' Key of the chosen parameter in Proc100.Params; the menu handler, the percentage conversions
    ''' and OK all read it.
    ''' </summary>
    Dim AlarmParam As Short
    ''' <summary>
    ''' Must be set before the form loads, since loading and OK both index MySettings.Settings with
    ''' it.
    ''' </summary>
    Public SettKey As String


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Nastavljen_parameter).New_ValueDec = AlarmParam
        ' Saves the inverse of the button tag, undoing the inversion done at load: a stored 0
        ' gives tag 1 and is written back as 0.
        MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Nastavitev_primerjave).New_ValueDec = 1 - cmdEqual1.Tag

        ' Limits are saved from the percentage labels, not the text boxes, scaled by 100: a label
        ' of 12.5 is stored as 1250.
        MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Meja1).New_ValueDec = CDbl(LblProcent1.Text) * 100
        MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Meja2).New_ValueDec = CDbl(LblProcent2.Text) * 100
    End Sub


    Private Sub EditAlarmsMIQ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        ' Filling the text boxes here raises their TextChanged handlers, which set the percentage
        ' labels that OK later reads.
        PrenosVrednosti()
    End Sub
    Private Sub PrenosVrednosti()
        Call NapolniMenu()
        AlarmParam = MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Nastavljen_parameter).New_ValueDec

        cmdParameter.Tag = AlarmParam
        cmdParameter.Text = MySettings.Proc100.Params.Item(AlarmParam).Name   'IME PN
        lblUnit1.Text = MySMA.Measurements.Item(MySettings.Proc100.Params.Item(AlarmParam).MeasKey).Unit  ' Enota

        lblUnit2.Text = lblUnit1.Text

        ' ---- Equal -----------
        Dim Primerjava As String = MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Nastavitev_primerjave).New_ValueDec
        ' cmdEqual1 always shows the entry opposite to cmdEqual2; both index the cbx_Compare list
        ' with 0 or 1.
        cmdEqual1.Tag = 1 - Primerjava
        cmdEqual1.Text = MySMA.ComboSettings.Item("cbx_Compare").Item(cmdEqual1.Tag).Text
        cmdEqual2.Text = MySMA.ComboSettings.Item("cbx_Compare").Item(Primerjava).Text

        ' -------- Meja -----------------------
        Dim Meja1 As Double = Decode_SignedInteger(MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Meja1).New_ValueDec) / 100
        txtMeja1.Text = MySettings.Proc100.GetProc2Value(AlarmParam, Meja1, "", 0, True)

        Dim Meja2 As Double = Decode_SignedInteger(MySettings.Settings(SettKey).Reg.Item(Cmd_Address_Enum.P100_Meja2).New_ValueDec) / 100
        txtMeja2.Text = MySettings.Proc100.GetProc2Value(AlarmParam, Meja2, "", 0, True)

    End Sub

    Public Sub Cmd_DynamicMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        cmdParameter.Text = sender.Text
        ' Each menu item's Name is the parameter key given to it in NapolniMenu.
        AlarmParam = sender.Name
        cmdParameter.Tag = AlarmParam

        lblUnit1.Text = MySMA.Measurements.Item(MySettings.Proc100.Params.Item(sender.Name).MeasKey).Unit  ' Enota
        lblUnit2.Text = lblUnit1.Text

        ' Keeps the current percentages and re-expresses them for the new parameter; an empty
        ' label yields 0, and setting the text box recalculates the label through TextChanged.
        If LblProcent1.Text <> "" Then
            txtMeja1.Text = MySettings.Proc100.GetProc2Value(AlarmParam, LblProcent1.Text, "", 0, True)
        Else
            txtMeja1.Text = 0
        End If
        If LblProcent2.Text <> "" Then
            txtMeja2.Text = MySettings.Proc100.GetProc2Value(AlarmParam, LblProcent2.Text, "", 0, True)
        Else
            txtMeja2.Text = 0
        End If

    End Sub
    Private Sub cmdParameter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParameter.Click
        PopupMnu.Show(cmdParameter, 0, cmdParameter.Height - 1)
    End Sub

    Private Sub txtMeja1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMeja1.TextChanged
        DolociProcent(txtMeja1.Text, LblProcent1, txtMeja1)
    End Sub

    Private Sub txtMeja2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMeja2.TextChanged
        Preveri_Min_Max2(txtMeja2.Text, -300, 300, 2, txtMeja2)
        DolociProcent(txtMeja2.Text, LblProcent2, txtMeja2)
    End Sub

    Private Sub DolociProcent(ByVal Meja As String, ByVal lblProcent As Label, ByVal Gradnik As TextBox)

        ' Any invalid entry blanks the label and disables OK; OK is re-enabled only when both
        ' labels hold a percentage.
        If Meja = "" Or Not IsNumeric(Meja) Then
            lblProcent.Text = ""
            OK_Button.Enabled = False
            Gradnik.BackColor = Color.LightPink
            Exit Sub
        End If

        Dim T As Single = MySettings.Proc100.GetValue2Proc(AlarmParam, Meja, "")

        ' Accepted percentages lie within -300 to 300; a value outside this range is treated like
        ' a non-numeric entry.
        If T > 300 Or T < -300 Then
            lblProcent.Text = ""
            OK_Button.Enabled = False
            Gradnik.BackColor = Color.LightPink
            Exit Sub
        End If
        lblProcent.Text = Fmt(T, 2)
        OK_Button.Enabled = (LblProcent1.Text <> "" AndAlso LblProcent2.Text <> "")
        Gradnik.BackColor = Color.FromKnownColor(KnownColor.Window)

    End Sub

    Private Sub cmdEqual1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEqual1.Click
        If cmdEqual1.Tag = 0 Then
            cmdEqual1.Tag = 1
        Else
            cmdEqual1.Tag = 0
        End If
        cmdEqual1.Text = MySMA.ComboSettings.Item("cbx_Compare").Item(cmdEqual1.Tag).Text
        cmdEqual2.Text = MySMA.ComboSettings.Item("cbx_Compare").Item(1 - cmdEqual1.Tag).Text
    End Sub

    Private Sub NapolniMenu()
        Dim Item As ToolStripMenuItem
        Dim Group As ToolStripMenuItem
        Dim GrColl As New Collection
        Dim Strj As String

        PopupMnu.Items.Clear()
        GrColl.Clear()

        ' The C_PMI register value wrapped in asterisks is searched for in each parameter's
        ' Connection text, so only parameters on that connection are listed.
        Strj = "*" & MySettings.Settings.Item("C_Connect").Reg.Item(Cmd_Address_Enum.C_PMI).New_ValueDec & "*"
        For Each aP In MySettings.Proc100.Params
            If aP.Value.Alarm And aP.Value.Enabled And InStr(1, aP.Value.Connection, Strj) And aP.Value.MeasKey > 0 Then

                Group = New ToolStripMenuItem(MySMA.MeasurGroups.Item(aP.Value.MeasGroup).Name, MDIForm1.imgMeasGroups.Images(MySMA.MeasurGroups.Item(aP.Value.MeasGroup).Image), Nothing, "G_" & aP.Value.MeasGroup)
                ' One group item per measurement group is kept in GrColl under the group key;
                ' later parameters of the same group join the first item's drop-down, and their
                ' newly built group item is not used.
                If Not GrColl.Contains(aP.Value.MeasGroup) Then
                    GrColl.Add(Group, aP.Value.MeasGroup)
                    PopupMnu.Items.Add(Group)
                End If

                Item = New ToolStripMenuItem(aP.Value.Name, Nothing, AddressOf Cmd_DynamicMenu, aP.Key)
                GrColl.Item(aP.Value.MeasGroup).DropDownItems.Add(Item)
            End If
        Next aP

    End Sub

End Class
