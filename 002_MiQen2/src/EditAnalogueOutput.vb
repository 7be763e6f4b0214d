''' <summary>
''' Edits one analogue-output setting, chosen by SettKey, as either a multi-point breakpoint curve
''' ("AnOut_BP") or a two-point output with an optional fixed value ("AnOut_4X"). On load,
''' PrenosVrednosti reads the setting's registers into the breakpoints of an objAnalogueOutput bound
''' to the grid and chart. It then fills the parameter and signal lists and builds the profile menu.
''' Handlers on the grid, combos, fixed-value box and profile menu change those breakpoints and
''' redraw the chart. OK_Button writes them back into the registers' New_ValueDec, scaled by 100.
''' </summary>
Public Class EditAnalogueOutput
    ''' <summary>
    ''' Key into MiQen2.MySettings.Settings; it must be set before the form loads, and its
    ''' characters also give the output number.
    ''' </summary>
    Public SettKey As String
    Public AnOutput As objAnalogueOutput
    ''' <summary>
    ''' Profile keys double as the popup menu item names, which is how Profiles_DynamicMenu finds
    ''' the chosen profile.
    ''' </summary>
    Public Profiles As New Dictionary(Of String, objProfile)
    ''' <summary>
    ''' Either 0 or 20 in 4X mode; it becomes the Y percentage of the first breakpoint and the
    ''' suffix of the range label resource.
    ''' </summary>
    Private AnOut4X_ProcMin As Short = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' BreakPointsCount is an upper index, so a count of 2 writes three pairs into registers 3
        ' to 8.
        Dim i As Byte

        Select Case MiQen2.MySettings.Settings(SettKey).DecodeText
            Case "AnOut_BP"
                MiQen2.MySettings.Settings(SettKey).Reg("1").New_ValueDec = cmbSignal.SelectedItem.key
                MiQen2.MySettings.Settings(SettKey).Reg("2").New_ValueDec = AnOutput.BreakPointsCount
                For i = 0 To AnOutput.BreakPointsCount
                    ' Percentages are stored times 100, so an X of 12.5 becomes 1250.
                    MiQen2.MySettings.Settings(SettKey).Reg(CStr(2 * i + 3)).New_ValueDec = AnOutput.BreakPoints(i).ProcentX * 100
                    MiQen2.MySettings.Settings(SettKey).Reg(CStr(2 * i + 4)).New_ValueDec = AnOutput.BreakPoints(i).ProcentY * 100
                Next
            Case "AnOut_4X"
                MiQen2.MySettings.Settings(SettKey).Reg("1").New_ValueDec = CStr(AnOutput.OutputParam)
                ' With parameter 0 only the single fixed level is kept, taken from the first
                ' point's Y; otherwise only the two X positions are stored, because load derives
                ' the Y ends from AnOut4X_ProcMin and 100.
                If AnOutput.OutputParam = 0 Then
                    MiQen2.MySettings.Settings(SettKey).Reg("2").New_ValueDec = AnOutput.BreakPoints(0).ProcentY * 100
                Else
                    MiQen2.MySettings.Settings(SettKey).Reg("2").New_ValueDec = AnOutput.BreakPoints(0).ProcentX * 100
                    MiQen2.MySettings.Settings(SettKey).Reg("3").New_ValueDec = AnOutput.BreakPoints(1).ProcentX * 100
                End If
        End Select
    End Sub
    Private Sub EditAnalogueOutput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        ' Top 500 is below the 325-pixel client area, which keeps the chart out of view while Load
        ' fills it. Activated moves it back, or Shown, where Mono raises no Activated for a dialog.
        Chart1.Top = 500
        ' Mono draws no cell text in rows lower than 19 pixels.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Grid1.RowTemplate.Height = 19
        ' Every control is rebuilt from the settings here, after the chart is moved out of view.
        PrenosVrednosti()
    End Sub
    Private Sub EditAnalogueOutput_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated, Me.Shown
        ' Pending window messages are processed before the chart returns to its visible position.
        System.Windows.Forms.Application.DoEvents()
        Chart1.Top = 80
    End Sub
    Private Sub PrenosVrednosti()
        ' A fresh object on each load drops any breakpoints left from an earlier showing of the
        ' form.
        AnOutput = New objAnalogueOutput(Grid1, Chart1, lblUnit, ButtonAdd)
        cmbSignal.Items.Clear()
        cmbParameter.Items.Clear()
        Grid1.Rows.Clear()


        Dim i, b As Byte
        Dim j As Long
        Dim Connect As String
        Dim Outp As Byte
        Dim item As Object
        Dim itm As ComboItem

        ' Keys with any other DecodeText fill no breakpoints here.
        Select Case MiQen2.MySettings.Settings(SettKey).DecodeText
            Case "AnOut_BP"
                AnOutput.Slot4x = False
                AnOutput.AnOut4X_ProcMin = 0

                cmbParameter.Visible = False
                cmbSignal.Visible = True

                Label2.Text = MiQen2.ResLang.GetString("Res50_AnOutput_SignalForm")
                Outp = MiQen2.MySettings.Settings(SettKey).Reg("1").New_ValueDec
                For Each item In MiQen2.MySMA.ComboSettings("cbx_AnOutSig")
                    cmbSignal.Items.Add(item.Value)
                    ' Selects the signal entry whose key equals the value stored in register 1.
                    If Outp = CInt(item.Value.Key) Then cmbSignal.SelectedItem = item.Value
                Next

                ' Drops the first four and last three characters, so a 9-character key yields
                ' characters 5 and 6.
                AnOutput.OutputNo = Mid(SettKey, 5, (SettKey.Length - 7))
                AnOutput.OutputType = MiQen2.MySettings.IO_Types.Items(AnOutput.OutputNo).Key

                ' A missing parameter setting defaults to 0, and a missing type setting defaults
                ' to range 3.
                If MiQen2.MySettings.Settings.ContainsKey("O_An" & AnOutput.OutputNo & "_Par") Then
                    AnOutput.OutputParam = MiQen2.MySettings.Settings("O_An" & AnOutput.OutputNo & "_Par").Reg("1").New_ValueDec
                Else
                    AnOutput.OutputParam = 0
                End If
                If MiQen2.MySettings.Settings.ContainsKey("O_An" & AnOutput.OutputNo & "_Type") Then
                    AnOutput.OutputRange = MiQen2.MySettings.Settings("O_An" & AnOutput.OutputNo & "_Type").Reg("1").New_ValueDec
                Else
                    AnOutput.OutputRange = 3
                End If
                AnOutput.BreakPointsCount = MiQen2.MySettings.Settings(SettKey).Reg("2").New_ValueDec
                ' The output type and range are assigned before this call, and the breakpoint
                ' constructors below read ScaleY.Max after it.
                AnOutput.SetScaleY()

                ReDim AnOutput.BreakPoints(AnOutput.BreakPointsCount)
                For i = 0 To AnOutput.BreakPointsCount
                    ' Dividing the decoded register by 100 reverses the scaling in OK_Button,
                    ' turning 1250 back into 12.5.
                    AnOutput.BreakPoints(i) = New objBreakPoint(AnOutput.OutputParam, Decode_SignedInteger(
                                                                MiQen2.MySettings.Settings(SettKey).Reg(2 * i + 3).New_ValueDec) / 100,
                                                                Decode_SignedInteger(
                                                                MiQen2.MySettings.Settings(SettKey).Reg(2 * i + 4).New_ValueDec) / 100,
                                                                AnOutput.ScaleY.Max)
                Next

                ' The grid always gets seven rows, whatever the number of breakpoints.
                For b = 0 To 6
                    Grid1.Rows.Add()
                Next

            Case "AnOut_4X"

                AnOut4X_ProcMin = 0
                ' Software versions of 120 and above start the output at 20 percent instead of 0.
                If MiQen2.MySettings.Info.SoftVer_Int >= 120 Then AnOut4X_ProcMin = 20
                AnOutput.Slot4x = True
                AnOutput.AnOut4X_ProcMin = AnOut4X_ProcMin

                cmbParameter.Visible = True
                cmbSignal.Visible = False

                Label2.Text = MiQen2.ResLang.GetString("Res50_AnOutput_Range")
                Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line

                ' Only the single character at position 4 is taken, so this mode handles one-digit
                ' output numbers.
                AnOutput.OutputNo = Mid(SettKey, 4, 1)
                AnOutput.OutputType = MiQen2.MySettings.IO_Types.Items(AnOutput.OutputNo).Key

                AnOutput.OutputParam = CShort(MiQen2.MySettings.Settings(SettKey).Reg("1").New_ValueDec)

                AnOutput.OutputRange = 3
                AnOutput.BreakPointsCount = 1
                AnOutput.SetScaleY()

                ReDim AnOutput.BreakPoints(AnOutput.BreakPointsCount)
                ' The first point's X comes from register 2 at Y = AnOut4X_ProcMin, and the second
                ' point's X from register 3 at Y 100; a decoded 500 gives the point (5, 20) when
                ' the minimum is 20.
                AnOutput.BreakPoints(0) = New objBreakPoint(AnOutput.OutputParam, Decode_SignedInteger(MiQen2.MySettings.Settings(SettKey).Reg(2).New_ValueDec) / 100, AnOut4X_ProcMin, AnOutput.ScaleY.Max)
                AnOutput.BreakPoints(1) = New objBreakPoint(AnOutput.OutputParam, Decode_SignedInteger(MiQen2.MySettings.Settings(SettKey).Reg(3).New_ValueDec) / 100, 100, AnOutput.ScaleY.Max)

                For b = 0 To 1
                    Grid1.Rows.Add()
                Next
                ' Register 2 is the one OK_Button fills with the fixed level, so its absolute
                ' value as a percentage is converted to a Y value for the box.
                txtFix.Text = New objBreakPoint(AnOutput.OutputParam, -300, Math.Abs(Decode_SignedInteger(MiQen2.MySettings.Settings(SettKey).Reg(2).New_ValueDec) / 100), AnOutput.ScaleY.Max).ValueY
                ' A level above the scale maximum is replaced by half the maximum, and the box
                ' gets the combo's normal background.
                If Var2Sng(txtFix.Text) > AnOutput.ScaleY.Max Then
                    txtFix.Text = AnOutput.ScaleY.Max / 2
                    txtFix.BackColor = cmbParameter.BackColor
                End If
                lblRange.Text = MiQen2.ResLang.GetString("Res50_AnOutput_Range_" & CStr(AnOut4X_ProcMin))

        End Select

        ' Breakpoints are put in the order defined by BreakPointComparer before any handler or the
        ' chart uses them.
        Array.Sort(AnOutput.BreakPoints, New BreakPointComparer())

        ButtonAdd.Text = MiQen2.ResLang.GetString("Res11_Button_10")

        ' Asterisks around the connection code make InStr match a whole token, so connection 1
        ' searches Connection strings for "*1*"; without a C_Connect setting, "*0*" is used.
        Connect = "*0*"
        j = 0
        If MiQen2.MySettings.Settings.ContainsKey("C_Connect") Then
            Connect = "*" & MiQen2.MySettings.Settings("C_Connect").Reg("1").New_ValueDec & "*"
        End If

        For Each Par In MiQen2.MySettings.Proc100.Params
            If Par.Value.AnOutput And InStr(1, Par.Value.Connection, Connect) <> 0 Then
                itm = New ComboItem(Par.Key, Par.Value.Name)
                ' In 4X mode parameter key 0 stands for the fixed-value option and is relabelled
                ' as such.
                If Par.Key = 0 And AnOutput.Slot4x Then
                    itm.Text = MiQen2.ResLang.GetString("Res34_AnalogOut_Fixed")
                End If
                j = j + 1
                cmbParameter.Items.Add(itm)
                If AnOutput.OutputParam = itm.Key Then cmbParameter.SelectedItem = itm
            End If
        Next
        ' If the stored parameter is not in the filtered list, the first entry is selected.
        If cmbParameter.SelectedIndex = -1 Then cmbParameter.SelectedIndex = 0
        lblParameter.Text = cmbParameter.SelectedItem.ToString

        Profiles.Clear()
        Popupmnu1.Items.Clear()
        ' 0..100 is always offered; range 3 adds 20..100, and a bipolar scale adds -100..0..100
        ' plus 0..50..100 for range 2 or 20..60..100 for range 3.
        Profiles.Add("0..100", New objProfile("0..100", AnOutput.ScaleY.Max, AnOutput.ScaleY.Unit))
        If AnOutput.OutputRange = 3 Then Profiles.Add("20..100", New objProfile("20..100", AnOutput.ScaleY.Max, AnOutput.ScaleY.Unit))
        If Not AnOutput.ScaleY.Unipolar Then
            Profiles.Add("-100..0..100", New objProfile("-100..0..100", AnOutput.ScaleY.Max, AnOutput.ScaleY.Unit))
            If AnOutput.OutputRange = 2 Then Profiles.Add("0..50..100", New objProfile("0..50..100", AnOutput.ScaleY.Max, AnOutput.ScaleY.Unit))
            If AnOutput.OutputRange = 3 Then Profiles.Add("20..60..100", New objProfile("20..60..100", AnOutput.ScaleY.Max, AnOutput.ScaleY.Unit))
        End If
        For Each prof As KeyValuePair(Of String, objProfile) In Profiles
            Popupmnu1.Items.Add(prof.Value.ToString, Nothing, AddressOf Profiles_DynamicMenu).Name = prof.Key
        Next
    End Sub
    Private Sub cmbParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParameter.SelectedIndexChanged
        ' Clearing the items during a reload raises this event with no selection.
        If cmbParameter.SelectedIndex = -1 Then Exit Sub

        If AnOutput.Slot4x Then
            ' The fixed option pins both points to X 0 and 100 at the typed level, giving a flat
            ' line, and hides the breakpoint editing controls.
            If cmbParameter.SelectedItem.Key = "0" Then
                AnOutput.BreakPoints(0).ProcentX = 0
                AnOutput.BreakPoints(0).ValueY = Var2Sng(txtFix.Text)

                AnOutput.BreakPoints(1).ProcentX = 100
                AnOutput.BreakPoints(1).ValueY = Var2Sng(txtFix.Text)

                Grid1.Visible = False
                ButtonAdd.Visible = False
                ButtonDelete.Visible = False
                ButtonProfiles.Visible = False
                txtFix.Visible = True
            Else
                ' Choosing a real parameter rebuilds both points from the stored registers, which
                ' discards any fixed-level edits.
                AnOutput.BreakPoints(0) = New objBreakPoint(AnOutput.OutputParam, Decode_SignedInteger(MiQen2.MySettings.Settings(SettKey).Reg(2).New_ValueDec) / 100, AnOut4X_ProcMin, AnOutput.ScaleY.Max)
                AnOutput.BreakPoints(1) = New objBreakPoint(AnOutput.OutputParam, Decode_SignedInteger(MiQen2.MySettings.Settings(SettKey).Reg(3).New_ValueDec) / 100, 100, AnOutput.ScaleY.Max)

                Grid1.Visible = True
                ButtonAdd.Visible = True
                ButtonDelete.Visible = False
                ButtonProfiles.Visible = False
                txtFix.Visible = False
            End If
        Else
            Grid1.Visible = True
            ButtonAdd.Visible = True
            ButtonDelete.Visible = True
            ButtonProfiles.Visible = True
            txtFix.Visible = False
        End If

        ' The chart is redrawn for the newly selected parameter key.
        AnOutput.RefreshChart(CShort(cmbParameter.SelectedItem.Key))
    End Sub
    Private Sub cmbSignal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSignal.SelectedIndexChanged
        ' Signal key 0 is drawn with straight segments, and any other key as a spline.
        If cmbSignal.SelectedItem.Key = 0 Then
            Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Line
        Else
            Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Spline
        End If

    End Sub
    Private Sub Grid1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid1.CellDoubleClick
        EditBreakPoint.ShowDialog()
    End Sub
    Private Sub Grid1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid1.CellEnter
        ' An empty first cell marks a row with no breakpoint yet, which switches the add button's
        ' caption.
        If Grid1.Rows(e.RowIndex).Cells(0).Value = "" Then
            ButtonAdd.Text = MiQen2.ResLang.GetString("Res11_Button_09")
        Else
            ButtonAdd.Text = MiQen2.ResLang.GetString("Res11_Button_10")
        End If
    End Sub
    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        EditBreakPoint.ShowDialog()
    End Sub
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        AnOutput.DeleteBreakPoint()
    End Sub
    Private Sub txtFix_TextChanged(sender As Object, e As System.EventArgs) Handles txtFix.TextChanged
        ' Runs only while the first parameter entry is selected, which keeps edits away from the
        ' breakpoints when the box is hidden.
        If cmbParameter.SelectedIndex <> 0 Then Exit Sub

        ' The text is checked against the scale range before it is copied into both points, giving
        ' the same flat line as the fixed option.
        Preveri_Min_Max2(txtFix.Text, AnOutput.ScaleY.Min, AnOutput.ScaleY.Max, 3, txtFix)

        AnOutput.BreakPoints(0).ProcentX = 0
        AnOutput.BreakPoints(0).ValueY = Var2Sng(txtFix.Text)

        AnOutput.BreakPoints(1).ProcentX = 100
        AnOutput.BreakPoints(1).ValueY = Var2Sng(txtFix.Text)

        AnOutput.RefreshChart(AnOutput.OutputParam)
    End Sub
    Private Sub txtFix_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtFix.Validating
        ' A hidden box is skipped so that it cannot block focus changes.
        If Not txtFix.Visible Then Exit Sub

        If Not Preveri_Min_Max(txtFix.Text, AnOutput.ScaleY.Min, AnOutput.ScaleY.Max, 3, "") Then
            MsgNapacenVnos_MinMax(AnOutput.ScaleY.Min, AnOutput.ScaleY.Max, 3)
            ' Cancelling keeps focus in the box until the value lies within ScaleY.Min to
            ' ScaleY.Max.
            e.Cancel = True
        End If
    End Sub
    Private Sub ButtonProfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProfiles.Click
        ' The menu opens directly under the button.
        Popupmnu1.Show(ButtonProfiles, 0, ButtonProfiles.Height)
    End Sub
    Public Sub Profiles_DynamicMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The clicked item's Name is the profile key set when the menu was built.
        Dim prof As objProfile = Profiles(sender.name)
        Dim i As Byte

        ' The profile's upper index becomes the new count, and its percentages are rebuilt against
        ' the current ScaleY.Max.
        AnOutput.BreakPointsCount = UBound(prof.BreakPoints)
        ReDim AnOutput.BreakPoints(AnOutput.BreakPointsCount)
        For i = 0 To AnOutput.BreakPointsCount
            AnOutput.BreakPoints(i) = New objBreakPoint(AnOutput.OutputParam, prof.BreakPoints(i).ProcentX, prof.BreakPoints(i).ProcentY, AnOutput.ScaleY.Max)
        Next
        AnOutput.RefreshChart(AnOutput.OutputParam)
    End Sub
End Class
