''' <summary>
''' Maximum demand: the mode from cbx_MaxDem and the period in minutes. Modes 0 and 1 are stored
''' as they are; the third entry carries a number (2 or more, UpDown1), which is stored as the
''' mode, as Decode_MaxDemands_1/_7 read it. A period of 0 means disabled.
''' </summary>
Public Class EditMaxDemand
    ''' <summary>
    ''' This must be set before the form loads, because every handler looks the setting up by it.
    ''' </summary>
    Public SettKey As String

    Private Sub EditMaxDemand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        ' Mono draws a right-aligned NumericUpDown's text under its buttons.
        If Environment.OSVersion.Platform = PlatformID.Unix Then UpDown1.TextAlign = HorizontalAlignment.Left : UpDown2.TextAlign = HorizontalAlignment.Left
        PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Dim Tip As Integer
        Dim Perioda As Integer

        ' The same split as Decode_MaxDemands_1 and Decode_MaxDemands_7.
        Select Case MySettings.Settings(SettKey).DecodeText
            Case "MaxDem1"
                ' One register: high byte the mode, low byte the period.
                Dim ValueHex As String = MySettings.Settings(SettKey).Reg(1).New_ValueHex
                Perioda = CInt("&H" & Microsoft.VisualBasic.Right(ValueHex, 2))
                Tip = CInt("&H" & Microsoft.VisualBasic.Left(ValueHex, 2))
            Case "MaxDem7"
                Perioda = Val(MySettings.Settings(SettKey).Reg(1).New_ValueDec)
                Tip = Val(MySettings.Settings(SettKey).Reg(2).New_ValueDec)
        End Select

        Combo1.Items.Clear()
        For Each itm In MySMA.ComboSettings("cbx_MaxDem")
            Dim objTemp As ComboItem = itm.Value
            Combo1.Items.Add(objTemp)
        Next

        ' UpDown1 holds the number of the third entry, so it starts at 2.
        UpDown1.Minimum = 2
        UpDown1.Maximum = 255
        If Tip >= 2 Then
            UpDown1.Value = Tip
            Tip = 2
        Else
            UpDown1.Value = 2
        End If
        SetCombo(Combo1, Tip)
        If Combo1.SelectedIndex = -1 AndAlso Combo1.Items.Count > 0 Then Combo1.SelectedIndex = 0

        UpDown2.Minimum = MySettings.Settings(SettKey).Min
        UpDown2.Maximum = MySettings.Settings(SettKey).Max
        ' A stored period outside Min..Max is shown at the nearest limit.
        UpDown2.Value = Math.Min(Math.Max(Perioda, UpDown2.Minimum), UpDown2.Maximum)
        lblAllowed.Text = "(" & UpDown2.Minimum & " ... " & UpDown2.Maximum & ")"
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim Tip As Integer = Combo1.SelectedItem.Key
        Dim Perioda As Integer = UpDown2.Value

        If Tip >= 2 Then Tip = UpDown1.Value

        Select Case MySettings.Settings(SettKey).DecodeText
            Case "MaxDem1"
                MySettings.Settings(SettKey).Reg(1).New_ValueHex = CodeHex(Tip, 2, "") & CodeHex(Perioda, 2, "")
            Case "MaxDem7"
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Perioda
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = Tip
        End Select
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ' The number is asked only for the third entry.
        UpDown1.Visible = (Combo1.SelectedItem.Key >= 2)
    End Sub

End Class
