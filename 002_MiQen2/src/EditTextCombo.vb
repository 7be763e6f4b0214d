''' <summary>
''' Lets the user edit the setting named by SettKey, which must be set before the form loads,
''' because loading and OK both read it. On load, localized strings are applied, and the setting's
''' DecodeText picks the layout. "GsmNo" enables free text, "X4mul" changes nothing, and every other
''' value fills Combo1 with multipliers. Each multiplier is labelled with its pulse value, formatted
''' by Exponent_Pulse. Picking an item copies its key into the disabled txtNew, and OK stores that
''' text as the register's new decimal value.
''' </summary>
Public Class EditTextCombo

    Public SettKey As String

    Private Sub EditTextCombo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        LoadResStrings(Me)

        PrenosVrednosti()

    End Sub

    Private Sub PrenosVrednosti()
        Dim JK As Short
        Dim Exp_Count As Short
        Dim EV As String

        Select Case MySettings.Settings(SettKey).DecodeText
            Case "GsmNo"
                txtNew.Enabled = True
                txtNew.Width = Combo1.Width
                txtNew.MaxLength = MySettings.Settings(SettKey).Max
            Case "X4mul"
            Case Else
                txtNew.Enabled = False
                txtNew.Width = OK_Button.Width
                txtNew.MaxLength = 10

                Dim P() As String = {1, 2, 5, 10, 20, 50, 100, 200, 500, 1000, 2000, 5000, 10000, 20000, 50000} 'Multiplikátor 50000
                ' The last two characters of Group give the counter number. For example, a Group
                ' ending in "03" gives JK 3 and the unit key "EnCnt03", or "EnCnt05" on MI7150
                ' devices after the +2 shift.
                JK = CShort(Microsoft.VisualBasic.Right(MySettings.Settings(SettKey).Group, 2))

                If MySMA.Devices.Item(MySettings.Info.DeviceTypeOM).TableSett = "MI7150" Then
                    JK = JK + 2

                    Dim RV As String
                    ' The exponent comes from five register values, joined in this order and
                    ' passed to RacEXP.
                    RV = MySettings.Settings("I_V_Calib").Reg(1).New_Value
                    RV = RV & MySettings.Settings("I_A_Calib").Reg(1).New_Value
                    RV = RV & MySettings.Settings("C_V_Prim").Reg(1).New_Value
                    RV = RV & MySettings.Settings("C_V_Sec").Reg(1).New_Value
                    RV = RV & MySettings.Settings("C_A_Prim").Reg(1).New_Value

                    Exp_Count = CShort(RacEXP(RV))
                Else
                    Exp_Count = MySettings.Settings("E_Exp").Reg(1).New_ValueDec
                End If

                EV = MySettings.Proc100.Units.Items("EnCnt" & Format(JK, "00")).Text
                Combo1.Items.Clear()
                For Each Peti In P
                    ' For example, multiplier 2 with exponent 0 gives 0.5.
                    Dim PulseValue As Double = 1 / (CDbl(Peti) * (10 ^ Exp_Count))
                    Combo1.Items.Add(New ComboItem(Peti, Exponent_Pulse(PulseValue, EV)))
                Next

                SetCombo(Combo1, MySettings.Settings(SettKey).Reg(1).New_ValueDec)
        End Select
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Select Case MySettings.Settings(SettKey).DecodeText
            Case "GsmNo"
            Case "X4mul"
            Case Else
                ' txtNew holds the key of the chosen multiplier.
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = txtNew.Text
        End Select
    End Sub

    Private Sub Combo1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        If MySettings.Settings(SettKey).DecodeText <> "GsmNo" Then txtNew.Text = CStr(Combo1.SelectedItem.Key)
    End Sub

    Private Function Exponent_Pulse(ByVal E1 As Double, ByVal Enota As String) As String
        Dim Pre(8) As String
        Dim Jo As Short = 0
        Pre(0) = ""
        Pre(1) = ResLang.GetString("Res75_Prefix_Kilo")
        Pre(2) = ResLang.GetString("Res75_Prefix_Mega")
        Pre(3) = ResLang.GetString("Res75_Prefix_Giga")
        Pre(4) = ResLang.GetString("Res75_Prefix_Tera")
        Pre(5) = ResLang.GetString("Res75_Prefix_Penta")
        Pre(6) = ResLang.GetString("Res75_Prefix_E")
        Pre(7) = ResLang.GetString("Res75_Prefix_Z")
        Pre(8) = ResLang.GetString("Res75_Prefix_Y")


        If E1 > 0 Then
            ' Multiplies by 1000 until the value is at least 1, moving one prefix per pass. For
            ' example, 0.5 becomes 500 with Jo 1, the kilo prefix. Zero or negative values keep Jo
            ' at 0.
            Do Until E1 >= 1
                E1 = E1 * 10 ^ 3
                Jo = Jo + 1
            Loop
        End If

        ' Keeps Jo within the bounds of Pre for very small values.
        If Jo > UBound(Pre) Then Jo = UBound(Pre)

        Exponent_Pulse = CStr(E1) & " " & ResLang.GetString("Res36_Energy_PulseShort") & " / " & Pre(Jo) & "" & Enota
    End Function

End Class
