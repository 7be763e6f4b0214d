''' <summary>
''' Lets the user edit four time-and-tariff rules held in registers 1 to 8 of the settings entry
''' selected by SettKey, which must be set before the form loads. Odd registers hold a switch time
''' encoded with Code_TimeT9A, and even registers hold a tariff number from 1 to 4. On load,
''' PrenosVrednosti fills the four tariff combos and copies each register pair into its checkbox,
''' time picker and combo through SetTimeTariff. OK writes the controls back. A time of 24:00 marks
''' a rule as switched off.
''' </summary>
Public Class EditTariffSchedules
    Public SettKey As String

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If chkRule1.Checked Then
            ' Hour returns 0 to 23, so a checked rule can never be encoded as 24:00, which keeps
            ' that value free to mean "off".
            MySettings.Settings(SettKey).Reg(1).New_ValueHex = Code_TimeT9A(Hour(Time1.Value), Minute(Time1.Value))
            ' Combo keys are zero-based and tariffs are one-based, so key 2 is stored as tariff 3.
            MySettings.Settings(SettKey).Reg(2).New_ValueDec = cmbTariff1.SelectedItem.Key + 1
        Else
            ' An unchecked rule is stored as 24:00, and its tariff defaults to the rule's own
            ' number (1 for rule one, 4 for rule four).
            MySettings.Settings(SettKey).Reg(1).New_ValueHex = Code_TimeT9A(24, 0)
            MySettings.Settings(SettKey).Reg(2).New_ValueDec = 1
        End If

        If chkRule2.Checked Then
            MySettings.Settings(SettKey).Reg(3).New_ValueHex = Code_TimeT9A(Hour(Time2.Value), Minute(Time2.Value))
            MySettings.Settings(SettKey).Reg(4).New_ValueDec = cmbTariff2.SelectedItem.Key + 1
        Else
            MySettings.Settings(SettKey).Reg(3).New_ValueHex = Code_TimeT9A(24, 0)
            MySettings.Settings(SettKey).Reg(4).New_ValueDec = 2
        End If

        If chkRule3.Checked Then
            MySettings.Settings(SettKey).Reg(5).New_ValueHex = Code_TimeT9A(Hour(Time3.Value), Minute(Time3.Value))
            MySettings.Settings(SettKey).Reg(6).New_ValueDec = cmbTariff3.SelectedItem.Key + 1
        Else
            MySettings.Settings(SettKey).Reg(5).New_ValueHex = Code_TimeT9A(24, 0)
            MySettings.Settings(SettKey).Reg(6).New_ValueDec = 3
        End If

        If chkRule4.Checked Then
            MySettings.Settings(SettKey).Reg(7).New_ValueHex = Code_TimeT9A(Hour(Time4.Value), Minute(Time4.Value))
            MySettings.Settings(SettKey).Reg(8).New_ValueDec = cmbTariff4.SelectedItem.Key + 1
        Else
            MySettings.Settings(SettKey).Reg(7).New_ValueHex = Code_TimeT9A(24, 0)
            MySettings.Settings(SettKey).Reg(8).New_ValueDec = 4
        End If

    End Sub

    Private Sub EditTariffSchedules_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'loading resource strings
        LoadResStrings(Me)

        ' Runs after LoadResStrings, so the controls already have their resource texts when they
        ' are filled.
        PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()

        Dim Time As String
        Dim Tariff As Byte
        Dim ComboItem As ComboItem

        cmbTariff1.Items.Clear()
        cmbTariff2.Items.Clear()
        cmbTariff3.Items.Clear()
        cmbTariff4.Items.Clear()

        ' The same ComboItem object is added to all four combos, so they share one item list built
        ' from the cbx_Tarif setting.
        For Each item In MySMA.ComboSettings("cbx_Tarif")
            'addding new item to combo item
            ComboItem = CType(item.Value, ComboItem)
            cmbTariff1.Items.Add(ComboItem)
            cmbTariff2.Items.Add(ComboItem)
            cmbTariff3.Items.Add(ComboItem)
            cmbTariff4.Items.Add(ComboItem)
        Next

        Time = Decode_TimeT9A(MySettings.Settings(SettKey).Reg(1).New_ValueHex)
        Tariff = MySettings.Settings(SettKey).Reg(2).New_ValueDec
        SetTimeTariff(Time, Tariff, chkRule1, Time1, cmbTariff1)

        Time = Decode_TimeT9A(MySettings.Settings(SettKey).Reg(3).New_ValueHex)
        Tariff = MySettings.Settings(SettKey).Reg(4).New_ValueDec
        SetTimeTariff(Time, Tariff, chkRule2, Time2, cmbTariff2)

        Time = Decode_TimeT9A(MySettings.Settings(SettKey).Reg(5).New_ValueHex)
        Tariff = MySettings.Settings(SettKey).Reg(6).New_ValueDec
        SetTimeTariff(Time, Tariff, chkRule3, Time3, cmbTariff3)

        Time = Decode_TimeT9A(MySettings.Settings(SettKey).Reg(7).New_ValueHex)
        Tariff = MySettings.Settings(SettKey).Reg(8).New_ValueDec
        SetTimeTariff(Time, Tariff, chkRule4, Time4, cmbTariff4)

    End Sub

    Private Sub SetTimeTariff(ByVal Time As String, ByVal Tariff As Byte, ByVal CheckBoxControl As CheckBox, ByVal TimeControl As DateTimePicker, ByVal TariffControl As ComboBox)
        Dim TmpHour, TmpMin As Byte

        ' A stored tariff outside 1 to 4, such as 0 or 7, falls back to tariff 1, which selects
        ' combo index 0.
        If Tariff < 1 Or Tariff > 4 Then
            Tariff = 1
        End If

        SetCombo(TariffControl, Tariff - 1)

        TmpHour = IzlusciNiz(":", Time, 1)
        TmpMin = Time

        ' The 24:00 "off" marker unchecks the rule and parks the picker at 12:00. Setting Checked
        ' raises CheckedChanged when the value changes, and that handler runs SetEnabled.
        If TmpHour = 24 And TmpMin = 0 Then
            TimeControl.Value = DateSerial(2012, 1, 1) & " " & TimeSerial(12, 0, 0)
            CheckBoxControl.Checked = False
        Else
            ' Only the time part of the picker is used, so the date is a fixed day.
            TimeControl.Value = DateSerial(2012, 1, 1) & " " & TimeSerial(TmpHour, TmpMin, 0)
            CheckBoxControl.Checked = True
        End If

    End Sub

    Private Sub chkRule1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRule1.CheckedChanged
        ' Each checkbox handler passes its own picker and combo, so toggling one rule affects only
        ' that rule's controls.
        SetEnabled(chkRule1, Time1, cmbTariff1)
    End Sub
    Private Sub chkRule2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRule2.CheckedChanged
        SetEnabled(chkRule2, Time2, cmbTariff2)
    End Sub
    Private Sub chkRule3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRule3.CheckedChanged
        SetEnabled(chkRule3, Time3, cmbTariff3)
    End Sub
    Private Sub chkRule4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRule4.CheckedChanged
        SetEnabled(chkRule4, Time4, cmbTariff4)
    End Sub

    Private Sub SetEnabled(ByVal CheckBoxControl As CheckBox, ByVal TimeControl As DateTimePicker, ByVal TariffControl As ComboBox)
        If CheckBoxControl.Checked = True Then
            TimeControl.Enabled = True
            TariffControl.Enabled = True
            ' OznaciGradnik is called only when a rule becomes enabled, and only on the time
            ' picker.
            OznaciGradnik(TimeControl)
        Else
            TimeControl.Enabled = False
            TariffControl.Enabled = False
        End If
    End Sub

End Class
