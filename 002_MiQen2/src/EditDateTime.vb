''' <summary>
''' A dialog that edits one date or time setting, picked by SettKey, from MySettings. On load it
''' chooses which controls to show by the setting's DecodeText kind and fills the pickers from the
''' setting's register hex values. On OK it writes the choice back, either through
''' DecodeSettMeas.Code_DateTime or directly into Reg(1).New_ValueHex. The three option buttons only
''' switch the pickers between enabled and disabled. SettKey must be assigned before the form loads,
''' because both Load and OK index MySettings.Settings with it.
''' </summary>
Public Class EditDateTime

    ''' <summary>
    ''' Key into MySettings.Settings for the setting being edited; Load and OK both read it.
    ''' </summary>
    Public SettKey As String

    Private Sub EditDateTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        ' PrenosVrednosti runs last, so any control text it assigns is the final text after
        ' LoadResStrings.
        PrenosVrednosti()
    End Sub


    Private Sub PrenosVrednosti()

        ' Both pickers default to the current moment and keep it unless a branch below loads a
        ' stored value.
        Date1.Value = Now
        Time1.Value = Now
        Date1.Visible = True

        Select Case MySettings.Settings(SettKey).DecodeText
            Case "DateTime"
                OptionPC.Visible = True
                lblTime.Visible = True
                Time1.Visible = True
                Time1.Top = Date1.Top + Date1.Height + 6
                Option1.Text = ResLang.GetString("Res50_DateTime_NotChange")
                Date1.Format = DateTimePickerFormat.Short
                Time1.Format = DateTimePickerFormat.Time
                Date1.ShowUpDown = False
                Option2.Checked = True
                ' Option2 is the default; Reg(4) "0000" switches to Option1 and "FFFF" to
                ' OptionPC. Any other value stays Option2 and is decoded below.
                If MySettings.Settings(SettKey).Reg(4).New_ValueHex = "0000" Then Option1.Checked = True
                If MySettings.Settings(SettKey).Reg(4).New_ValueHex = "FFFF" Then OptionPC.Checked = True

                If Option2.Checked Then
                    ' Decodiranje obstoječega
                    Dim ObsDatumCas As String
                    ' The date comes from Reg(3) and Reg(4), the time from Reg(1) and Reg(2),
                    ' joined by a space into one string.
                    ObsDatumCas = Decode_DateT10(MySettings.Settings(SettKey).Reg(3).New_ValueHex, MySettings.Settings(SettKey).Reg(4).New_ValueHex) _
                        & " " & Decode_TimeT9(MySettings.Settings(SettKey).Reg(1).New_ValueHex, MySettings.Settings(SettKey).Reg(2).New_ValueHex)
                    ' Clamping to MaxDate keeps the picker assignments below from throwing on a
                    ' value past its range.
                    If ObsDatumCas > Date1.MaxDate Then ObsDatumCas = Date1.MaxDate
                    Time1.Value = ObsDatumCas
                    Date1.Value = ObsDatumCas
                End If

            ' Only the layout is set for this kind; nothing is loaded, and OK writes nothing for
            ' it.
            Case "DateTimeX4"
                OptionPC.Visible = True
                lblTime.Visible = True
                Time1.Visible = True
                Time1.Top = Date1.Top + Date1.Height + 6
                Option1.Text = ResLang.GetString("Res50_DateTime_NotChange")
                Date1.Format = DateTimePickerFormat.Short
                Time1.Format = DateTimePickerFormat.Time
                Date1.ShowUpDown = False

            Case "Date_d.m"
                OptionPC.Visible = False
                lblTime.Visible = False
                Time1.Visible = False
                Date1.Format = DateTimePickerFormat.Custom
                Date1.CustomFormat = "d. MMMM"
                Date1.ShowUpDown = True
                ' Reg(1) holds the day in its first two characters and the month in its last two;
                ' "0000" means no date.
                Select Case MySettings.Settings(SettKey).Reg(1).New_ValueHex
                    Case "0000"
                        Option1.Checked = True
                        Date1.Value = DateSerial(Year(Now), 1, 1)
                    Case Else
                        Option2.Checked = True
                        ' For example "2503" gives month "03" and day "25", so 25 March of the
                        ' current year.
                        Date1.Value = DateSerial(Year(Now), CInt(Strings.Right(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 2)), CInt(Strings.Left(MySettings.Settings(SettKey).Reg(1).New_ValueHex, 2)))
                End Select

            Case "Fdate"
                OptionPC.Visible = False
                lblTime.Visible = False
                Time1.Visible = False
                Date1.Format = DateTimePickerFormat.Short
                Date1.ShowUpDown = False
                ' "FFFFFF" marks no date; any other value is taken from the setting's Text through
                ' CDate.
                If MySettings.Settings(SettKey).Reg(1).New_ValueHex = "FFFFFF" Then
                    Option1.Checked = True
                    Date1.Value = Now
                Else
                    Option2.Checked = True
                    Date1.Value = CDate(MySettings.Settings(SettKey).Text)
                End If

            Case "Ftime"
                OptionPC.Visible = False
                lblTime.Visible = False
                Time1.Visible = True
                Date1.Visible = False
                ' Date1 is hidden, so Time1 moves up into its place.
                Time1.Top = Date1.Top
                Option2.Text = ResLang.GetString("Res12_Time_61")
                Time1.Format = DateTimePickerFormat.Custom
                Time1.CustomFormat = "HH:mm"
                If MySettings.Settings(SettKey).Reg(1).New_ValueHex = "FFFF" Then
                    Option1.Checked = True
                    Date1.Value = Now
                Else
                    Option2.Checked = True
                    Time1.Value = CDate(MySettings.Settings(SettKey).Text)
                End If

        End Select

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        ' PRENOS VREDNOSTI

        Select Case MySettings.Settings(SettKey).DecodeText
            Case "DateTime"
                If Option1.Checked = True Then
                    ' Ni nastavljeno
                    Call DecodeSettMeas.Code_DateTime(MySettings, SettKey, Now, True, False)
                End If
                If Option2.Checked = True Then
                    ' The date part of Date1 and the time part of Time1 are joined as "date time".
                    ' The two flags are (True, False) for Option1, (False, False) here and (False,
                    ' True) for OptionPC.
                    Call DecodeSettMeas.Code_DateTime(MySettings, SettKey, DateSerial(Date1.Value.Year, Date1.Value.Month, Date1.Value.Day) & " " & TimeSerial(Time1.Value.Hour, Time1.Value.Minute, Time1.Value.Second), False, False)
                End If
                If OptionPC.Checked = True Then
                    ' Uporabi datum in čas računalnika
                    Call DecodeSettMeas.Code_DateTime(MySettings, SettKey, Now, False, True)
                End If
            Case "DateTimeX4"
            Case "Date_d.m"
                ' The picked day and month are always written as "ddmm", for example 25 March
                ' gives "2503". Option1 then overwrites this with "0000".
                MySettings.Settings(SettKey).Reg(1).New_ValueHex = Format(Date1.Value.Day, "00") & Format(Date1.Value.Month, "00")
                If Option1.Checked = True Then MySettings.Settings(SettKey).Reg(1).New_ValueHex = "0000"
            Case "Fdate"
                ' For Fdate and Ftime only the no-value marker is written here, and only when
                ' Option1 is checked.
                If Option1.Checked = True Then MySettings.Settings(SettKey).Reg(1).New_ValueHex = "FFFFFF"
            Case "Ftime"
                If Option1.Checked = True Then MySettings.Settings(SettKey).Reg(1).New_ValueHex = "FFFF"
        End Select

    End Sub

    ''' <summary>
    ''' Option1 and OptionPC disable both pickers, and Option2 enables them.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged
        Date1.Enabled = False
        Time1.Enabled = False
    End Sub

    Private Sub Option2_CheckedChanged(sender As Object, e As EventArgs) Handles Option2.CheckedChanged
        Date1.Enabled = True
        Time1.Enabled = True
    End Sub

    Private Sub OptionPC_CheckedChanged(sender As Object, e As EventArgs) Handles OptionPC.CheckedChanged
        Date1.Enabled = False
        Time1.Enabled = False
    End Sub

End Class
