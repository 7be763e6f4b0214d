' Edits one analogue output pointer stored under the settings item named by SettKey: register 1
' holds the output parameter, and registers 2 to 4 hold the zero, maximum and, in bipolar mode,
' minimum breakpoints in hundredths. On load the registers are decoded into an objMeasSystem and
' the parameter combo is filled; selecting an item sets the scale, unit and exponent that all
' three breakpoints share. The text boxes and CAP/IND buttons then update the breakpoints as the
' user types, and OK writes their percentages back into the same registers.
Option Explicit On
Public Class EditAnaloguePointer
    ''' <summary>
    ''' Must be set before the form loads; it names the settings item read at load and written on
    ''' OK.
    ''' </summary>
    Public SettKey As String
    ''' <summary>
    ''' Rebuilt at every load; every handler below reads its scale and breakpoints.
    ''' </summary>
    Public MeasSystem As objMeasSystem

    ''' <summary>
    ''' Breakpoint 0 is the zero point, 1 the maximum and 2 the minimum, matching the order of the
    ''' constructor arguments.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        MySettings.Settings.Item(SettKey).Reg(1).New_ValueDec = CInt(MeasSystem.OutputParam)
        ' Percentages are stored in hundredths, e.g. a ProcentX of 12.5 is written as 1250.
        MySettings.Settings.Item(SettKey).Reg(2).New_ValueDec = MeasSystem.BreakPoints(0).ProcentX * 100
        MySettings.Settings.Item(SettKey).Reg(3).New_ValueDec = MeasSystem.BreakPoints(1).ProcentX * 100
        ' In unipolar mode register 4 keeps whatever value it had.
        If MeasSystem.Bipolar Then
            MySettings.Settings.Item(SettKey).Reg(4).New_ValueDec = MeasSystem.BreakPoints(2).ProcentX * 100
        End If
    End Sub

    Private Sub EditAnaloguePointer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call LoadResStrings(Me)
        Call PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        Dim Bip As Byte
        Dim Zero, Maxi, Mini As Single
        Dim MeasId As Short
        ' The bipolar flag is always read from O_AP1_Type, whatever SettKey names.
        Bip = MySettings.Settings.Item("O_AP1_Type").Reg(1).New_ValueDec
        MeasId = MySettings.Settings.Item(SettKey).Reg(1).New_ValueDec

        ' Registers hold signed hundredths, so a decoded 1250 gives 12.5.
        Zero = Decode_SignedInteger(MySettings.Settings.Item(SettKey).Reg(2).New_ValueDec) / 100
        Maxi = Decode_SignedInteger(MySettings.Settings.Item(SettKey).Reg(3).New_ValueDec) / 100
        Mini = Decode_SignedInteger(MySettings.Settings.Item(SettKey).Reg(4).New_ValueDec) / 100


        ' Must exist before the combo is filled, because selecting an item runs
        ' cmbParameter_SelectedIndexChanged, which reads MeasSystem.
        MeasSystem = New objMeasSystem(Me, Bip, MeasId, Zero, Maxi, Mini)
        Me.Label4.Visible = MeasSystem.Bipolar
        Me.txtX3.Visible = MeasSystem.Bipolar
        Me.lblUnit3.Visible = MeasSystem.Bipolar

        cmbParameter.Items.Clear()

        ' The asterisks make only a whole connection code match inside a Connection list, e.g.
        ' value 3 gives "*3*", which is found in "*1*3*" but not in "*13*".
        Dim net_nazaj As String = "*" & MySettings.Settings.Item("C_Connect").Reg(1).New_ValueDec & "*"

        For Each param As KeyValuePair(Of String, sctParamP100) In MySettings.Proc100.Params
            If param.Value.AnOutput And InStr(1, param.Value.Connection, net_nazaj) Then
                Dim novI As New ComboItem(param.Key, param.Value.Name)
                Me.cmbParameter.Items.Add(novI)
                ' Selecting the stored parameter here fires the selection handler, which builds
                ' the scale for it.
                If MeasId = novI.Key Then
                    cmbParameter.SelectedItem = novI
                End If
            End If
        Next

        ' Falls back to the first offered parameter when the stored one is not in the list.
        If Me.cmbParameter.SelectedIndex = -1 Then Me.cmbParameter.SelectedIndex = 0

    End Sub

    Private Sub cmbParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbParameter.SelectedIndexChanged
        Dim disableCapInd As Boolean = True
        Dim par As Short
        Dim u, Temp As String

        par = cmbParameter.SelectedItem.Key

        ' Cap/ind parameters get mode toggles; the third belongs to the minimum breakpoint, so it
        ' shows only in bipolar mode.
        If MySettings.Proc100.Params(par).Flag = "CapInd" Then
            cmdCapInd1.Visible = True
            cmdCapInd2.Visible = True
            cmdCapInd3.Visible = disableCapInd And MeasSystem.Bipolar
        Else
            cmdCapInd1.Visible = False
            cmdCapInd2.Visible = False
            cmdCapInd3.Visible = False

        End If
        ' Both limits at zero count as unset; the ±300 defaults are written into the shared
        ' Proc100 parameter, so they stay for later readers.
        If MySettings.Proc100.Params(par).ProcMax = 0 And MySettings.Proc100.Params(par).ProcMin = 0 Then
            MySettings.Proc100.Params(par).ProcMax = 300
            MySettings.Proc100.Params(par).ProcMin = -300
        End If

        MeasSystem.ScaleX.Max = MySettings.Proc100.GetProc2Value(par, MySettings.Proc100.Params(par).ProcMax, "", 0, True)
        ' Cap/ind scales stop at 1; values above 1 arise only from the IND mirror 2 - x.
        If MySettings.Proc100.Params(par).Flag = "CapInd" Then MeasSystem.ScaleX.Max = 1
        MeasSystem.ScaleX.Min = MySettings.Proc100.GetProc2Value(par, MySettings.Proc100.Params(par).ProcMin, "", 0, True)
        u = MySettings.Proc100.GetUnit(par, True)
        Temp = 0

        If u = "" And par = 0 Then u = ResLang.GetString("Res01_00_Percent")

        ' The exponent comes from the maximum, and both ends are rescaled with it so the limits
        ' and labels share one prefix.
        MeasSystem.Exponent = AutoExponent(MeasSystem.ScaleX.Max) + 1
        MeasSystem.ScaleX.Min = FixnaPredpona(MeasSystem.ScaleX.Min, MeasSystem.Exponent, u, Temp, False)
        MeasSystem.ScaleX.Max = FixnaPredpona(MeasSystem.ScaleX.Max, MeasSystem.Exponent, u, Temp, False)
        ' Unit takes whatever Temp holds after the two FixnaPredpona calls.
        MeasSystem.Unit = Temp
        ' All three breakpoints are updated even in unipolar mode, so BreakPoints needs at least
        ' three entries.
        MeasSystem.BreakPoints(0).Exponent = MeasSystem.Exponent
        MeasSystem.BreakPoints(1).Exponent = MeasSystem.Exponent
        MeasSystem.BreakPoints(2).Exponent = MeasSystem.Exponent

        MeasSystem.BreakPoints(0).OutputParam = par
        MeasSystem.BreakPoints(1).OutputParam = par
        MeasSystem.BreakPoints(2).OutputParam = par

        ' Runs last, once every breakpoint has the new exponent and parameter.
        MeasSystem.RefreshScale(par)

    End Sub

    ''' <summary>
    ''' Tag toggles between 0 (CAP) and 2 (IND), and the current text is applied again so the zero
    ''' breakpoint follows the new mode at once; e.g. 0.8 stores 1.2 as IND and 0.8 again as CAP.
    ''' </summary>
    Private Sub cmdCapInd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapInd1.Click
        Dim Yv As Single

        If cmdCapInd1.Tag = 0 Then
            cmdCapInd1.Tag = 2
            cmdCapInd1.Text = ResLang.GetString("Res36_Energy_Unit_Ind") 'IND
        Else
            cmdCapInd1.Tag = 0
            cmdCapInd1.Text = ResLang.GetString("Res36_Energy_Unit_Cap") 'CAP
        End If

        Yv = Var2Sng(Me.txtX1.Text)
        If cmdCapInd1.Tag > 0 Then
            Yv = 2 - Yv
        End If
        MeasSystem.BreakPoints(0).ValueX = Yv

        lblZero.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
    End Sub

    ''' <summary>
    ''' Same toggle as cmdCapInd1, applied to the maximum breakpoint and its label.
    ''' </summary>
    Private Sub cmdCapInd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapInd2.Click
        Dim Yv As Single

        If cmdCapInd2.Tag = 0 Then
            cmdCapInd2.Tag = 2
            cmdCapInd2.Text = ResLang.GetString("Res36_Energy_Unit_Ind") 'IND
        Else
            cmdCapInd2.Tag = 0
            cmdCapInd2.Text = ResLang.GetString("Res36_Energy_Unit_Cap") 'CAP
        End If


        Yv = Var2Sng(Me.txtX2.Text)
        If cmdCapInd2.Tag > 0 Then
            Yv = 2 - Yv
        End If
        MeasSystem.BreakPoints(1).ValueX = Yv
        lblMax.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
    End Sub

    ''' <summary>
    ''' Same toggle as cmdCapInd1, applied to the minimum breakpoint, which only bipolar mode shows.
    ''' </summary>
    Private Sub cmdCapInd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapInd3.Click
        Dim Yv As Single

        If cmdCapInd3.Tag = 0 Then
            cmdCapInd3.Tag = 2
            cmdCapInd3.Text = ResLang.GetString("Res36_Energy_Unit_Ind") 'IND
        Else
            cmdCapInd3.Tag = 0
            cmdCapInd3.Text = ResLang.GetString("Res36_Energy_Unit_Cap") 'CAP
        End If

        Yv = Var2Sng(Me.txtX3.Text)
        If cmdCapInd3.Tag > 0 Then
            Yv = 2 - Yv
        End If
        MeasSystem.BreakPoints(2).ValueX = Yv
        lblMin.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
    End Sub

    ''' <summary>
    ''' Only text within the scale updates the zero breakpoint; out-of-range text blanks the label
    ''' and leaves the previous ValueX. For cap/ind parameters an IND setting mirrors the value,
    ''' e.g. 0.9 becomes 1.1.
    ''' </summary>
    Private Sub txtX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtX1.TextChanged
        Dim par As Short
        Dim Yv As Single

        If Preveri_Min_Max2(Me.txtX1.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, Me.txtX1) Then
            Yv = Var2Sng(Me.txtX1.Text)
            par = MeasSystem.OutputParam
            If MySettings.Proc100.Params(par).Flag = "CapInd" Then
                If cmdCapInd1.Tag > 0 Then Yv = 2 - Yv
                lblZero.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
            Else
                lblZero.Text = Yv
            End If
            MeasSystem.BreakPoints(0).ValueX = Yv
        Else
            lblZero.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until the value lies within the current scale.
    ''' </summary>
    Private Sub txtX1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtX1.Validating
        If Not Preveri_Min_Max(Me.txtX1.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, "") Then
            Call Errors.MsgNapacenVnos_MinMax(MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same live update as txtX1, for the maximum breakpoint.
    ''' </summary>
    Private Sub txtX2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtX2.TextChanged
        Dim par As Short
        Dim Yv As Single

        If Preveri_Min_Max2(Me.txtX2.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, Me.txtX2) Then
            Yv = Var2Sng(Me.txtX2.Text)
            par = MeasSystem.OutputParam
            If MySettings.Proc100.Params(par).Flag = "CapInd" Then
                If cmdCapInd2.Tag > 0 Then Yv = 2 - Yv
                lblMax.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
            Else
                lblMax.Text = Yv
            End If
            MeasSystem.BreakPoints(1).ValueX = Yv
        Else
            lblMax.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' Same range check as txtX1, for the maximum.
    ''' </summary>
    Private Sub txtX2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtX2.Validating
        If Not Preveri_Min_Max(Me.txtX2.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, "") Then
            Call Errors.MsgNapacenVnos_MinMax(MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same live update as txtX1, for the minimum breakpoint.
    ''' </summary>
    Private Sub txtX3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtX3.TextChanged
        Dim par As Short
        Dim Yv As Single

        If Preveri_Min_Max2(Me.txtX3.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, Me.txtX3) Then
            Yv = Var2Sng(Me.txtX3.Text)
            par = MeasSystem.OutputParam
            If MySettings.Proc100.Params(par).Flag = "CapInd" Then
                If cmdCapInd3.Tag > 0 Then Yv = 2 - Yv
                lblMin.Text = MySettings.Proc100.GetTextCapInd(Yv, 0, True)
            Else
                lblMin.Text = Yv
            End If
            MeasSystem.BreakPoints(2).ValueX = Yv

        Else
            lblMin.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same range check as txtX1, for the minimum.
    ''' </summary>
    Private Sub txtX3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtX3.Validating
        If Not Preveri_Min_Max(Me.txtX3.Text, MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3, "") Then
            Call Errors.MsgNapacenVnos_MinMax(MeasSystem.ScaleX.Min, MeasSystem.ScaleX.Max, 3)
            e.Cancel = True
        End If
    End Sub

End Class
