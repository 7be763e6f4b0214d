' Dialog for editing the serial communication settings of one entry in MySettings, chosen by
' SettKey, which must be set before the form loads. On load, PrenosVrednosti fills the four combos
' from MySMA.ComboSettings and selects values read from the entry's registers. OK writes the
' choices back to the registers' New_ValueDec. Type "Comm1" packs baud, stop, parity and data bits
' into Reg(1) and keeps the address in Reg(2). Types "Comm7" and "Comm7C" store the address and
' the four values in Reg(1) to Reg(5).
Imports DbHelper

Public Class EditComm
    ''' <summary>
    ''' Key into MySettings.Settings and read by every handler, so the caller must assign it before
    ''' showing the form.
    ''' </summary>
    Public SettKey As String

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Dim temp As Short
        Dim DevType As String
        DevType = MySettings.Settings(SettKey).DecodeText
        If DevType = "Comm1" Then
            MySettings.Settings(SettKey).Reg(2).New_ValueDec = CStr(Val(txtNaslov.Value))
            ' Code_Communication1 packs the four selected combo keys into one Short, which becomes
            ' Reg(1).
            temp = DecodeSettMeas.Code_Communication1(cmbHitrost.SelectedItem.Key, cmbStop.SelectedItem.Key, cmbParnost.SelectedItem.Key, cmbDataBits.SelectedItem.Key)
            MySettings.Settings(SettKey).Reg(1).New_ValueDec = CStr(temp)
        ElseIf DevType = "Comm7" OrElse DevType = "Comm7C" Then
            MySettings.Settings(SettKey).Reg(1).New_ValueDec = CStr(Val(txtNaslov.Value))
            MySettings.Settings(SettKey).Reg(2).New_ValueDec = CStr(cmbHitrost.SelectedItem.Key)
            MySettings.Settings(SettKey).Reg(3).New_ValueDec = CStr(cmbStop.SelectedItem.Key)
            MySettings.Settings(SettKey).Reg(4).New_ValueDec = CStr(cmbParnost.SelectedItem.Key)
            MySettings.Settings(SettKey).Reg(5).New_ValueDec = CStr(cmbDataBits.SelectedItem.Key)
            ' Comm7C hides the address box, but its value is still written to Reg(1) here.
            SetCOM2_Address(CShort(Val(txtNaslov.Value)), SettKey, MySettings) 'Nastavi še v naprave za povezavo
        ElseIf DevType = "" Then
        End If
    End Sub


    ''' <summary>
    ''' Runs on every activation of the form, not only the first.
    ''' </summary>
    Private Sub EditComm_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        OznaciGradnik(txtNaslov)
    End Sub

    Private Sub EditComm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Dim item As Object
        Dim comboBoxi As ComboItem
        Dim temp As Byte

        cmbHitrost.Items.Clear()
        cmbDataBits.Items.Clear()
        cmbParnost.Items.Clear()
        cmbStop.Items.Clear()

        For Each item In MySMA.ComboSettings("cbx_ComBaud")
            ' A baud entry is added only when AddToCombo accepts its key against the entry's Max,
            ' formatted as 8 hex digits.
            If AddToCombo(CodeHex(MySettings.Settings(SettKey).Max, 8, "Long"), item.Value.Key) Then
                comboBoxi = item.Value
                cmbHitrost.Items.Add(comboBoxi)
            End If
        Next

        For Each item In MySMA.ComboSettings("cbx_ComDataB")
            comboBoxi = item.Value
            cmbDataBits.Items.Add(comboBoxi)
        Next

        For Each item In MySMA.ComboSettings("cbx_ComParity")
            comboBoxi = item.Value
            cmbParnost.Items.Add(comboBoxi)
        Next

        For Each item In MySMA.ComboSettings("cbx_ComStopB")
            comboBoxi = item.Value
            cmbStop.Items.Add(comboBoxi)
        Next

        Dim DevType As String
        DevType = MySettings.Settings(SettKey).DecodeText
        If DevType = "Comm1" Then
            txtNaslov.Value = CDec(MySettings.Settings(SettKey).Reg(2).New_ValueDec)
            SetCombo(cmbHitrost, Decode_Bit(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 0, 2)) '0,1,2
            SetCombo(cmbStop, Decode_Bit(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 3, 3))
            ' The parity index is 0 when the field at position 5 is zero. Otherwise it is 2 minus
            ' the field at position 4, so 1 gives index 1 and 0 gives index 2.
            temp = CByte(Decode_Bit(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 5, 5))
            If temp > 0 Then
                temp = 2 - Decode_Bit(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 4, 4)
            End If
            SetCombo(cmbParnost, temp)
            SetCombo(cmbDataBits, Decode_Bit(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 6, 6)) '6
        ElseIf DevType = "Comm7" OrElse DevType = "Comm7C" Then
            ' A stored address of zero or less shows as 33 instead, for example when "0" is
            ' stored.
            If CDbl(MySettings.Settings(SettKey).Reg(1).New_ValueDec) > 0 Then
                txtNaslov.Value = CDec(MySettings.Settings(SettKey).Reg(1).New_ValueDec)
            Else
                txtNaslov.Value = CDec(33)
            End If
            SetCombo(cmbHitrost, MySettings.Settings(SettKey).Reg(2).New_ValueDec)
            SetCombo(cmbStop, MySettings.Settings(SettKey).Reg(3).New_ValueDec)
            SetCombo(cmbParnost, MySettings.Settings(SettKey).Reg(4).New_ValueDec)
            SetCombo(cmbDataBits, MySettings.Settings(SettKey).Reg(5).New_ValueDec)
        ElseIf DevType = "" Then
        End If

        ' Only Comm7C hides the address box and lets the user change data bits. Every other type
        ' shows the address and locks data bits.
        If MySettings.Settings(SettKey).DecodeText = "Comm7C" Then
            txtNaslov.Visible = False
            Label1.Visible = False
            cmbDataBits.Enabled = True
        Else
            txtNaslov.Visible = True
            Label1.Visible = True
            cmbDataBits.Enabled = False
        End If

    End Sub
End Class
