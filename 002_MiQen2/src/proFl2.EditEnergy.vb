''' <summary>
''' Edits the energy-counter register settings of the MySettings entry named by SettKey. On load,
''' PrenosVrednosti decodes the stored register value into the four Q checkboxes, the absolute and
''' invert checkboxes and the cmbMoc power combo. OK_Button_Click packs those controls back into a
''' Short bit field and writes it as decimal text. DecodeText selects the layout: "EnCounter7" keeps
''' the power key in Reg(1) and the flags in Reg(2), while "EnCounter1" packs everything into
''' Reg(1). Each Q checkbox recolours itself and its label whenever it changes.
''' </summary>
Public Class EditEnergy
    ''' <summary>
    ''' Key into MySettings.Settings; it must be set before the form loads, because Load reads it
    ''' straight away.
    ''' </summary>
    Public SettKey As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Starts at zero, so only the bits switched on through VkljuciBit are set; CheckState
        ' gives 0 for unchecked and 1 for checked.
        Dim Registri As Short = 0
        VkljuciBit(Registri, 0, CByte(chkQ1.CheckState))
        VkljuciBit(Registri, 1, CByte(chkQ2.CheckState))
        VkljuciBit(Registri, 2, CByte(chkQ3.CheckState))
        VkljuciBit(Registri, 3, CByte(chkQ4.CheckState))
        ' If DecodeText matches neither case, nothing is written back, even though Registri was
        ' built.
        Select Case MySettings.Settings(SettKey).DecodeText
            Case "EnCounter7"
                VkljuciBit(Registri, 4, CByte(chkAbsolute.CheckState))
                VkljuciBit(Registri, 5, CByte(chkInvert.CheckState))
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = cmbMoc.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = CStr(Registri)
            Case "EnCounter1"
                VkljuciBit(Registri, 5, CByte(chkAbsolute.CheckState))
                VkljuciBit(Registri, 6, CByte(chkInvert.CheckState))
                ' Power is stored as flag bits in this layout: key 2 sets bit 7, key 3 sets bit 4,
                ' and any other key leaves both clear. For example, Q1 and Q3 checked with key 3
                ' gives 1+4+16 = 21.
                If cmbMoc.SelectedItem.Key = 2 Then VkljuciBit(Registri, 7, 1)
                If cmbMoc.SelectedItem.Key = 3 Then VkljuciBit(Registri, 4, 1)
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = CStr(Registri)
        End Select
    End Sub

    Private Sub EditEnergy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        Call PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Dim Value As String = ""
        ' Defaults to 1, so key 1 is selected when no power flag is set.
        Dim NewValueDec As Short = 1
        Select Case MySettings.Settings(SettKey).DecodeText
            Case "EnCounter7"
                NewValueDec = CShort(MySettings.Settings(SettKey).Reg(1).New_ValueDec)
                ' A stored zero is treated as key 1.
                If NewValueDec = 0 Then NewValueDec = 1
                Value = MySettings.Settings(SettKey).Reg(2).New_ValueHex
                chkAbsolute.Checked = CBool(Decode_Bit(Value, 4, 4))
                chkInvert.Checked = CBool(Decode_Bit(Value, 5, 5))

            Case "EnCounter1"
                Value = MySettings.Settings(SettKey).Reg(1).New_ValueHex
                ' If both bits 7 and 4 are set, key 3 wins because it is tested last.
                If CBool(Decode_Bit(Value, 7, 7)) Then NewValueDec = 2
                If CBool(Decode_Bit(Value, 4, 4)) Then NewValueDec = 3
                chkAbsolute.Checked = CBool(Decode_Bit(Value, 5, 5))
                chkInvert.Checked = CBool(Decode_Bit(Value, 6, 6))
        End Select
        ' Bits 0-3 are read from whichever register the case loaded; for an unknown DecodeText,
        ' Value stays empty.
        chkQ1.Checked = CBool(Decode_Bit(Value, 0, 0))
        chkQ2.Checked = CBool(Decode_Bit(Value, 1, 1))
        chkQ3.Checked = CBool(Decode_Bit(Value, 2, 2))
        chkQ4.Checked = CBool(Decode_Bit(Value, 3, 3))
        cmbMoc.Items.Clear()
        ' Only "cbx_Power" entries that AddToCombo accepts against the setting's Max (hex-coded to
        ' 8 digits) are offered; selecting the match raises cmbMoc_SelectedIndexChanged.
        For Each ListItem As Object In MySMA.ComboSettings("cbx_Power")
            If AddToCombo(CodeHex(MySettings.Settings(SettKey).Max, 8, "Long"), CInt(ListItem.Value.Key)) Then
                Dim NewItem As ComboItem = ListItem.Value
                cmbMoc.Items.Add(NewItem)
                If NewItem.Key = NewValueDec Then cmbMoc.SelectedItem = NewItem
            End If
        Next

        ' Called explicitly because CheckedChanged fires only on an actual change, so boxes left
        ' unchecked would otherwise keep their designer colour.
        SpremeniBarvo(1)
        SpremeniBarvo(2)
        SpremeniBarvo(3)
        SpremeniBarvo(4)
    End Sub

    Private Sub cmbMoc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMoc.SelectedIndexChanged
        Dim Visible As Boolean = True
        ' Keys 16 to 19 hide the checkboxes and Q labels and clear every check, so OK then writes
        ' zeros for those bits.
        If (cmbMoc.SelectedItem.key >= 16) And (cmbMoc.SelectedItem.key <= 19) Then Visible = False
        For Each ob As Object In Me.Controls
            If TypeName(ob) = "CheckBox" Then
                ob.Visible = Visible
                If Not Visible Then ob.checked = Visible 'skrij še eventualno potrditev
            End If
            If ob.Name Like "lblQ*" Then ob.Visible = Visible
        Next
        LabelX.Visible = Visible
        LabelY.Visible = Visible
    End Sub
    Private Sub SpremeniBarvo(ByVal Index As Byte)
        Dim checkbox() As CheckBox = {chkQ1, chkQ2, chkQ3, chkQ4}
        Dim labele() As Label = {lblQ1, lblQ2, lblQ3, lblQ4}

        ' Index is 1-based (1 to 4) and maps onto the parallel checkbox and label arrays.
        If checkbox(Index - 1).Checked Then
            checkbox(Index - 1).BackColor = Color.LightSteelBlue
            labele(Index - 1).BackColor = Color.LightSteelBlue
        Else
            ' An unchecked box and its label take the combo's background colour.
            checkbox(Index - 1).BackColor = cmbMoc.BackColor
            labele(Index - 1).BackColor = cmbMoc.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Each Q handler recolours only its own checkbox and label pair.
    ''' </summary>
    Private Sub chkQ1_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles chkQ1.CheckedChanged
        SpremeniBarvo(1)
    End Sub

    Private Sub chkQ2_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles chkQ2.CheckedChanged
        SpremeniBarvo(2)
    End Sub

    Private Sub chkQ3_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles chkQ3.CheckedChanged
        SpremeniBarvo(3)
    End Sub

    Private Sub chkQ4_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles chkQ4.CheckedChanged
        SpremeniBarvo(4)
    End Sub
End Class
