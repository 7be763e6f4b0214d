' A dialog that edits one settings entry, picked by SettKey, and changes its layout to match the
' entry's DecodeText. "NumOfPulses" entries show two text boxes and an energy unit label.
' "Q_Quality" entries show one value and a period combo. "X4ST" entries only swap which controls
' are visible. On load, the entry's register New_ValueDec values are copied into the controls, and
' OK writes them back to the same registers. SettKey must be set before the form loads, because
' every handler looks the entry up by it.
Imports System.ComponentModel
Public Class EditTextPlus
    Public SettKey As String
    ''' <summary>
    ''' Set from Action1_Flag on load so that OK reverses the same scaling used for display.
    ''' </summary>
    Private Procent As Boolean

#Region "   LOAD"
    Private Sub EditTextPlus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        PrenosVrednosti()
        ' Moves the combo to the same row as Text2, since only one of the two is visible at a
        ' time.
        Combo1.Top = Text2.Top
    End Sub
    Private Sub PrenosVrednosti()
        Select Case MySettings.Settings.Item(SettKey).DecodeText
            Case "NumOfPulses"
                Text2.Visible = True
                Combo1.Visible = False
                Text1.Text = MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec
                Text2.Text = MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec

                Dim UnitNum As Int16 = 0
                ' The unit number for the LED entry comes from E_LED_Cnt. For other entries it
                ' comes from the last two characters of Group, converted to a Byte, so a Group
                ' ending in "03" reads "O_PO3_Cnt7".
                If SettKey = "E_LED_NoP" Then
                    UnitNum = MySettings.Settings.Item("E_LED_Cnt").Reg("1").New_ValueDec
                Else
                    Dim Output As Byte
                    Output = Microsoft.VisualBasic.Right(MySettings.Settings.Item(SettKey).Group, 2)
                    UnitNum = MySettings.Settings.Item("O_PO" & Output & "_Cnt7").Reg("1").New_ValueDec
                End If
                ' Indexed by exponent plus 3, so exponents -3 to 4 map to indexes 0 to 7. For
                ' example, -3 gives " " with the milli prefix, 0 gives " ", and 4 gives "0 " with
                ' the kilo prefix.
                Dim PulsEnergyStr() As String = New String() _
                                                        {" " & ResLang.GetString("Res75_Prefix_Mili"), _
                                                        "0 " & ResLang.GetString("Res75_Prefix_Mili"), _
                                                        "00 " & ResLang.GetString("Res75_Prefix_Mili"), _
                                                        " ", _
                                                        "0 ", _
                                                        "00 ", _
                                                        " " & ResLang.GetString("Res75_Prefix_Kilo"), _
                                                        "0 " & ResLang.GetString("Res75_Prefix_Kilo")}
                Dim Exp_Number As Int32 = DecodeSettMeas.Decode_SignedInteger(MySettings.Settings.Item("E_Exp").Reg("1").New_ValueDec)
                ' The unit text key uses a two-digit unit number, so UnitNum 2 looks up "EnCnt02".
                Label3.Text = PulsEnergyStr(Exp_Number + 3) & MySettings.Proc100.Units.Items("EnCnt" & Format(UnitNum, "00")).Text

            Case "Q_Quality"
                '2.2.12.02_Korekcijski faktor
                Text2.Visible = False
                Combo1.Visible = True
                Label1.Text = ResLang.GetString("Res50_Main_NewValue")

                Procent = MySettings.Settings.Item(SettKey).Action1_Flag
                ' In percent mode the register holds hundredths, so a stored 2550 is shown as
                ' 25.5.
                If Procent = True Then
                    Text1.Text = MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec / 100
                    Label2.Text = ResLang.GetString("Res50_Q_Percent")
                Else
                    Text1.Text = MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec
                    Label2.Text = ResLang.GetString("Res01_00_Div")
                End If


                Combo1.Items.Clear()
                ' Builds the combo from the shared cbx_Qperiod list. It leaves out key "3" for
                ' Q_SigV_Kak and key "4" for every other entry.
                For Each Element As Object In MySMA.ComboSettings.Item("cbx_Qperiod") 'Sestava Combo lokalno
                    Dim Item As ComboItem = Element.Value
                    If SettKey = "Q_SigV_Kak" Then
                        If Item.Key <> "3" Then Combo1.Items.Add(Item) 'Za napetost je min vrednost 2 (Razmerje)
                    Else
                        If Item.Key <> "4" Then Combo1.Items.Add(Item)
                    End If

                Next

                ' Selects the item whose key matches the stored register 2 value.
                SetCombo(Combo1, MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec)

            Case "X4ST"
                Text2.Visible = False
                Combo1.Visible = True
        End Select
        OznaciGradnik(Text1)
    End Sub
#End Region

#Region "   OK"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Select Case MySettings.Settings.Item(SettKey).DecodeText
            Case "NumOfPulses"
                ' Both text boxes are written back through implicit conversion of their text.
                MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec = Text1.Text
                MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec = Text2.Text

            Case "Q_Quality"
                If Procent = True Then
                    ' Reverses the load scaling, so 25.5 is stored as 2550.
                    MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec = Text1.Text * 100
                Else
                    MySettings.Settings.Item(SettKey).Reg("1").New_ValueDec = Text1.Text
                End If
                ' Register 2 takes the Key of the chosen period item, the same key SetCombo
                ' matched on load.
                MySettings.Settings.Item(SettKey).Reg("2").New_ValueDec = Combo1.SelectedItem.Key

            ' Nothing is written back for this type.
            Case "X4ST"

        End Select

    End Sub
#End Region

#Region "   KONTROLE VREDNOSTI"
    Private Sub txtPulse_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Text1.Validating
        ' Checked in every mode against the entry's Min, Max and decimal places. Cancelling keeps
        ' focus in the box until the value fits.
        If Preveri_Min_Max(Text1.Text, MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest, "") = False Then
            MsgNapacenVnos_MinMax(MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest)
            e.Cancel = True
        End If
    End Sub
    Private Sub txtEnergy_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Text2.Validating
        ' Text2 is only checked for pulse entries, because it is hidden otherwise. It uses the
        ' same limits as Text1.
        If MySettings.Settings.Item(SettKey).DecodeText = "NumOfPulses" Then
            If Preveri_Min_Max(Text2.Text, MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest, "") = False Then
                MsgNapacenVnos_MinMax(MySettings.Settings.Item(SettKey).Min, MySettings.Settings.Item(SettKey).Max, MySettings.Settings.Item(SettKey).DecMest)
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub Combo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo1.SelectedIndexChanged

    End Sub
#End Region

End Class
