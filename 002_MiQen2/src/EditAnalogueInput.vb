' Edits one analogue input's settings record, chosen by SettKey, in MySettings, and draws a
' preview chart of the scaling. On load, PrenosVrednosti reads the input type from the matching
' "O_Ain…_Type" record, fills the text boxes and the sensor combo, and picks a sensor. Picking a
' sensor triggers cmbSenzor_SelectedIndexChanged, which sets the class-level UnitY, MinY, MaxY and
' Unipolar fields and the label texts. OsveziGraf reads those fields and redraws the chart on
' every edit. OK_Button_Click writes the values back into registers 1–6 of the same record.
Imports System.ComponentModel
Public Class EditAnalogueInput
    ''' <summary>
    ''' Settings key of the record being edited; it must be set before the form loads, because
    ''' PrenosVrednosti parses the input index out of it.
    ''' </summary>
    Public SettKey As String
    Private TipVhoda As Short
    ''' <summary>
    ''' Last unit text typed for a free-unit sensor, so it can be restored after a temperature
    ''' sensor has overwritten txtEnota.
    ''' </summary>
    Private SaveUnit As String = ""
    Private UnitY As String = ""
    Private MinY As Single = 0
    Private MaxY As Single = 0
    Private Unipolar As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Nothing is written unless a sensor is selected.
        If cmbSenzor.SelectedIndex > -1 Then
            MySettings.Settings(SettKey).Reg(1).New_ValueDec = cmbSenzor.SelectedItem.Key
            ' The unit is padded with four spaces and split into two 2-character halves for
            ' registers 2 and 3, so "mA" becomes "mA" and "  ", and any characters past the fourth
            ' are dropped.
            MySettings.Settings(SettKey).Reg(2).New_ValueHex = CodeHex(Mid(txtEnota.Text & "    ", 1, 2), 2, "Str")
            MySettings.Settings(SettKey).Reg(3).New_ValueHex = CodeHex(Mid(txtEnota.Text & "    ", 3, 2), 2, "Str")
            MySettings.Settings(SettKey).Reg(4).New_ValueDec = txtExponent.Value
            ' Min and max are stored as hundredths, so 12.34 becomes 1234; PrenosVrednosti divides
            ' by 100 when loading.
            MySettings.Settings(SettKey).Reg(5).New_ValueDec = CDbl(txtMin.Text) * 100
            MySettings.Settings(SettKey).Reg(6).New_ValueDec = CDbl(txtMax.Text) * 100

        End If
    End Sub

    Private Sub EditAnalogueInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Errors raised here, including those from PrenosVrednosti, are skipped and the load
        ' continues.
        On Error Resume Next
        ' The chart sits below the 283-pixel client area until the form is activated (or shown,
        ' where Mono raises no Activated for a dialog), so it is not shown while values and labels
        ' are loaded.
        Chart1.Top = 500
        LoadResStrings(Me)
        VidnostGradnikov(True)
        PrenosVrednosti()
    End Sub
    Private Sub EditAnalogueInput_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.Shown
        ' Pending window messages are processed before the chart is moved back into view at Top
        ' 80.
        Application.DoEvents()
        Chart1.Top = 80
    End Sub

    Private Sub PrenosVrednosti()
        Dim key1 As Short
        Dim Gama As Byte

        ' Drops the first 5 and the last 4 characters of SettKey, so an 11-character key
        ' "ABCDE12WXYZ" gives Mid(key, 6, 2) = "12".
        Dim index As Short = CShort(Mid(SettKey, 6, SettKey.Length - 9))
        ' TipVhoda must be set before the text boxes are filled, because their TextChanged
        ' handlers and the combo's SelectedIndexChanged handler branch on it.
        TipVhoda = CShort(MySettings.Settings("O_Ain" & index & "_Type").Reg(1).New_ValueDec)

        key1 = CShort(MySettings.Settings(SettKey).Reg(1).New_ValueDec)

        ' Setting this fires txtEnota_TextChanged, which records SaveUnit; the chart is not drawn
        ' yet because the combo still has no selection.
        txtEnota.Text = Trim(MySettings.Settings(SettKey).Reg(2).New_Value + MySettings.Settings(SettKey).Reg(3).New_Value)
        txtExponent.Value = Decode_SignedInteger(MySettings.Settings(SettKey).Reg(4).New_ValueDec)
        txtMin.Text = Decode_SignedInteger(MySettings.Settings(SettKey).Reg(5).New_ValueDec) / 100
        txtMax.Text = Decode_SignedInteger(MySettings.Settings(SettKey).Reg(6).New_ValueDec) / 100

        cmbSenzor.Items.Clear()
        Dim Senzor As String = ""

        ' Tipi goes to AddToCombo with each item key to decide whether that item is listed; "FF"
        ' is the default and "33" is used in the two Gama cases below.
        Dim Tipi As String = "FF"
        Select Case TipVhoda
            Case 1 'tok
                Senzor = "cbx_AnInCur"
            Case 2 'napetost
                Senzor = "cbx_AnInVolt"
            Case 3 'upornost
                Senzor = "cbx_AnInRT"
                Gama = MySMA.DevGamas(MySMA.Devices(MySettings.Info.DeviceTypeOM).Gama).AnalogueInputType
                If (Gama = 1) AndAlso (index = 2 Or index = 4) Then
                    Tipi = "33" 'vhodi 2,4 ne podpirajo PT500/PT1000 (tipa 2,3)
                End If
                If Gama = 2 Then
                    Tipi = "33" 'pri modelih z dvema analognima vhodoma ni izbire senzorja
                End If
        End Select

        ' Adding the item whose key matches the stored register selects it, which runs
        ' cmbSenzor_SelectedIndexChanged and so sets the ranges and draws the chart.
        For Each Item In MySMA.ComboSettings(Senzor)
            If AddToCombo(Tipi, Item.Value.Key) Then
                cmbSenzor.Items.Add(Item.Value)
                If key1 = CInt(Item.Value.Key) Then
                    cmbSenzor.SelectedItem = Item.Value
                End If
            End If
        Next

        If (cmbSenzor.SelectedIndex = -1) Then 'Če vrednost ni bila najdena, nastavim na prvo vrednost
            cmbSenzor.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Sets the y-range and y-unit for the chart from the input type and sensor key. For example,
    ''' current with key 0 gives 0..20 mA; any other current key gives 0..2 mA.
    ''' </summary>
    Private Sub cmbSenzor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSenzor.SelectedIndexChanged
        If cmbSenzor.SelectedIndex = -1 Then
            Exit Sub
        End If
        Dim VsiVnosi As Boolean = True

        Select Case TipVhoda
            Case 1 'tok
                UnitY = ResLang.GetString("Res26_Unit_mA")
                Unipolar = False
                ' Key 0 selects the larger range; every other key selects the smaller one.
                If (cmbSenzor.SelectedItem.Key = 0) Then
                    MinY = 0
                    MaxY = 20
                    lblMin.Text = "0 " & UnitY & " ="
                    lblMax.Text = "20 " & UnitY & " ="
                Else
                    MinY = 0
                    MaxY = 2
                    lblMin.Text = "0 " & UnitY & " ="
                    lblMax.Text = "2 " & UnitY & " ="
                End If
                
            Case 2 'napetost
                UnitY = ResLang.GetString("Res26_Unit_V")
                Unipolar = False
                If (cmbSenzor.SelectedItem.Key = 0) Then
                    MinY = 0
                    MaxY = 10
                    lblMin.Text = "0 " & UnitY & " ="
                    lblMax.Text = "10 " & UnitY & " ="
                Else
                    MinY = 0
                    MaxY = 1
                    lblMin.Text = "0 " & UnitY & " ="
                    lblMax.Text = "1 " & UnitY & " ="
                End If

            Case 3 'RT
                ' Keys 0–3 keep a free unit and restore SaveUnit. Keys 4–7 force the temperature
                ' unit, lock the unit box and hide the scaling inputs.
                Select Case cmbSenzor.SelectedItem.Key
                    Case 0, 2
                        UnitY = ResLang.GetString("Res26_Unit_Kohm")
                        txtEnota.Text = SaveUnit
                        txtEnota.Enabled = True
                        VsiVnosi = True
                        MinY = 0
                        MaxY = 2
                        lblMin.Text = "0 " & UnitY & " ="
                        lblMax.Text = "2 " & UnitY & " ="

                    Case 1, 3
                        UnitY = ResLang.GetString("Res26_Unit_ohm")
                        txtEnota.Text = SaveUnit
                        txtEnota.Enabled = True
                        VsiVnosi = True
                        MinY = 0
                        MaxY = 200
                        lblMin.Text = "0 " & UnitY & " ="
                        lblMax.Text = "200 " & UnitY & " ="
                    Case 4, 6
                        UnitY = ResLang.GetString("Res26_Unit_Kohm")
                        MinY = 0
                        MaxY = 4
                        txtEnota.Text = MySettings.Proc100.Units.Items("Temperature").Text
                        txtEnota.Enabled = False
                        VsiVnosi = False
                    Case 5, 7
                        UnitY = ResLang.GetString("Res26_Unit_ohm")
                        MinY = 0
                        MaxY = 400
                        txtEnota.Text = MySettings.Proc100.Units.Items("Temperature").Text
                        txtEnota.Enabled = False
                        VsiVnosi = False
                End Select
                ' This also sets txtEnota.Enabled, which overrides the value assigned in the case
                ' branches.
                VidnostGradnikov(VsiVnosi)
                ' Only resistance inputs start the y-axis at MinY; current and voltage inputs get
                ' an axis that is symmetric about zero in OsveziGraf.
                Unipolar = True
        End Select

        OsveziGraf()

    End Sub

    ''' <summary>
    ''' Shows or hides the min/max, exponent and example controls together. It also enables or
    ''' disables the unit box to match.
    ''' </summary>
    Private Sub VidnostGradnikov(ByVal Visible As Boolean)
        lblMin.Visible = Visible
        txtMin.Visible = Visible
        lblMinEnota.Visible = Visible
        txtEnota.Enabled = Visible
        lblMax.Visible = Visible
        txtMax.Visible = Visible
        lblMaxEnota.Visible = Visible
        Label9.Visible = Visible
        txtExponent.Visible = Visible
        Label10.Visible = Visible
        lblPrimer.Visible = Visible
        Label3.Visible = Visible
    End Sub
    Private Sub txtEnota_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEnota.TextChanged
        ' Empty text and the first two cbx_TempUnit entries are not saved, so SaveUnit keeps the
        ' last user-defined unit.
        If (txtEnota.Text <> MySMA.ComboSettings("cbx_TempUnit").Item(0).Text) And (txtEnota.Text <> MySMA.ComboSettings("cbx_TempUnit").Item(1).Text) And (txtEnota.Text <> "") Then
            SaveUnit = txtEnota.Text
        End If

        lblMinEnota.Text = txtEnota.Text
        lblMaxEnota.Text = txtEnota.Text
        OsveziGraf()
    End Sub

    Private Sub txtMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMin.TextChanged
        Dim Vredu As Boolean = Preveri_Min_Max2(txtMin.Text, -300.0, 300.0, 2, txtMin)
        ' For resistance inputs the sensor combo is enabled only while the value passes
        ' Preveri_Min_Max2, so the sensor cannot be switched while the text is invalid.
        If TipVhoda = 3 Then
            cmbSenzor.Enabled = Vredu
        End If
        OsveziGraf()
    End Sub

    Private Sub txtMin_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtMin.Validating
        ' Cancelling keeps focus in the box until the value passes Preveri_Min_Max with the bounds
        ' -300 and 300 and 2 decimals.
        If Preveri_Min_Max(txtMin.Text, -300.0, 300.0, 2, "") = False Then
            MsgNapacenVnos_MinMax(-300.0, 300.0, 2)
            e.Cancel = True
        End If
    End Sub

    Private Sub txtMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMax.TextChanged
        Dim Vredu As Boolean = Preveri_Min_Max2(txtMax.Text, -300.0, 300.0, 2, txtMax)
        If TipVhoda = 3 Then
            cmbSenzor.Enabled = Vredu
        End If
        OsveziGraf()
    End Sub

    Private Sub txtMax_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtMax.Validating
        If Preveri_Min_Max(txtMax.Text, -300.0, 300.0, 2, "") = False Then
            MsgNapacenVnos_MinMax(-300.0, 300.0, 2)
            e.Cancel = True
        End If
    End Sub

    Private Sub txtExponent_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExponent.ValueChanged
        OsveziGraf()
    End Sub

    ''' <summary>
    ''' Redraws the preview line from the current min, max, exponent and unit, using the MinY, MaxY,
    ''' UnitY and Unipolar fields set by cmbSenzor_SelectedIndexChanged.
    ''' </summary>
    Private Sub OsveziGraf()
        Dim MaxX As Single = 0
        Dim MinX As Single = 0
        Dim MinK As Single
        Dim MaxK As Single
        Dim Predpona As String = ""

        MinK = 0
        ' Non-numeric text counts as 0, so the chart can still be drawn while an entry is being
        ' typed.
        If IsNumeric(txtMin.Text) Then
            MinK = txtMin.Text
        End If

        MaxK = 0
        If IsNumeric(txtMax.Text) Then
            MaxK = txtMax.Text
        End If

        If cmbSenzor.SelectedIndex = -1 Then Exit Sub

        ' This call also leaves the Predpona value that later becomes the x-axis title.
        lblPrimer.Text = lblMax.Text & " " & AutoPredpona1(MaxK, txtExponent.Value, txtEnota.Text, "", Predpona)
        If MinK < -300.0 Or MinK > 300.0 Or MaxK < -300.0 Or MaxK > 300.0 Then
            lblPrimer.Text = ""
        End If
        Chart1.Series(0).Points.Clear()
        Select Case cmbSenzor.SelectedItem.Key
            ' For temperature sensors the x-axis spans -200 to 800, converted with Temperatura_C2F
            ' using the key of the current temperature unit. The line runs straight from (MinX,
            ' MinY) to (MaxX, MaxY).
            Case 4, 5, 6, 7
                MinX = Temperatura_C2F(-200.0, MySettings.Proc100.Units.Items("Temperature").Key)
                MaxX = Temperatura_C2F(800.0, MySettings.Proc100.Units.Items("Temperature").Key)
                Chart1.ChartAreas(0).AxisY.Maximum = MaxY
                Chart1.ChartAreas(0).AxisY.Minimum = MinY
                Chart1.ChartAreas(0).AxisX.Maximum = MaxX
                Chart1.ChartAreas(0).AxisX.Minimum = MinX

                Chart1.Series(0).Points.AddXY(MinX, MinY)
                Chart1.Series(0).Points.AddXY(MaxX, MaxY)

                Chart1.ChartAreas(0).AxisX.Title = txtEnota.Text
            Case Else
                Chart1.ChartAreas(0).AxisY.Maximum = MaxY

                ' MaxX is passed in and then used as the axis maximum, so the x-axis limit comes
                ' from this call for the value 300.
                AutoPredpona1(300.0, txtExponent.Value, txtEnota.Text, MaxX, "")
                Chart1.ChartAreas(0).AxisX.Maximum = MaxX

                If Unipolar Then
                    Chart1.ChartAreas(0).AxisY.Minimum = MinY
                    Chart1.ChartAreas(0).AxisX.Minimum = 0
                Else
                    ' For bipolar inputs both axes are mirrored, for example y from -20 to 20 for
                    ' the 0..20 mA range. An extra point for -500 is added before the min point.
                    Chart1.ChartAreas(0).AxisY.Minimum = -MaxY
                    Chart1.ChartAreas(0).AxisX.Minimum = -Chart1.ChartAreas(0).AxisX.Maximum
                    AutoPredpona1(-500, txtExponent.Value, txtEnota.Text, MinX, "")
                    Chart1.Series(0).Points.AddXY(MinX, Linear_Fun_Inverse(MinK, MaxK, -500.0) * MaxY / 100)
                End If

                ' The scaled min maps to MinY and the scaled max maps to MaxY, which gives the two
                ' ends of the line.
                AutoPredpona1(MinK, txtExponent.Value, txtEnota.Text, MinX, "")
                Chart1.Series(0).Points.AddXY(MinX, MinY)

                AutoPredpona1(MaxK, txtExponent.Value, txtEnota.Text, MaxX, "")
                Chart1.Series(0).Points.AddXY(MaxX, MaxY)

                Chart1.ChartAreas(0).AxisX.Title = Predpona

        End Select

        Chart1.ChartAreas(0).AxisY.Title = UnitY

        ' Each axis gets four divisions. A y-range of 0..20 gives an interval of 5 and plain
        ' labels, while 0..2 gives 0.5, so the labels switch to one decimal.
        Chart1.ChartAreas(0).AxisY.LabelStyle.Interval = (Chart1.ChartAreas(0).AxisY.Maximum - Chart1.ChartAreas(0).AxisY.Minimum) / 4
        Chart1.ChartAreas(0).AxisY.MajorGrid.Interval = Chart1.ChartAreas(0).AxisY.LabelStyle.Interval
        Chart1.ChartAreas(0).AxisY.MajorTickMark.Interval = Chart1.ChartAreas(0).AxisY.LabelStyle.Interval
        If Chart1.ChartAreas(0).AxisY.LabelStyle.Interval <> Int(Chart1.ChartAreas(0).AxisY.LabelStyle.Interval) Then
            Chart1.ChartAreas(0).AxisY.LabelStyle.Format = "0.0"
        Else
            Chart1.ChartAreas(0).AxisY.LabelStyle.Format = ""
        End If
        Chart1.ChartAreas(0).AxisX.LabelStyle.Interval = (Chart1.ChartAreas(0).AxisX.Maximum - Chart1.ChartAreas(0).AxisX.Minimum) / 4
        Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = Chart1.ChartAreas(0).AxisX.LabelStyle.Interval
        Chart1.ChartAreas(0).AxisX.MajorTickMark.Interval = Chart1.ChartAreas(0).AxisX.LabelStyle.Interval

    End Sub

End Class
