''' <summary>
''' The three-combo sibling of EditComboPlus.
''' </summary>
Public Class EditCombo3
    ''' <summary>
    ''' Key into MySettings.Settings for the setting being edited; it must be set before the form
    ''' loads, because loading and OK both look up the setting's DecodeText and registers with it.
    ''' </summary>
    Public SettKey As String

    Private Sub EditCombo3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        PrenosVrednosti()
    End Sub

    Private Sub PrenosVrednosti()
        ' Clearing first keeps a repeated load from adding every item twice.
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()

        Select Case MySettings.Settings(SettKey).DecodeText

            ' <input 1> operation <input 2>, in the order Decode_CombinedTrigger shows them.
            ' Register 1 is the operation and registers 2 and 3 the inputs.
            Case "CombTrig"
                For Each itm In MySMA.ComboSettings("cbx_TrgInp")
                    Dim objTemp As ComboItem = itm.Value
                    Combo1.Items.Add(objTemp)
                    ' The two inputs share the same ComboItem objects, so both offer the same
                    ' list.
                    Combo3.Items.Add(objTemp)
                Next
                For Each itm In MySMA.ComboSettings("cbx_AndOr")
                    Dim objTemp As ComboItem = itm.Value
                    Combo2.Items.Add(objTemp)
                Next

                SetCombo(Combo1, MySettings.Settings(SettKey).Reg(2).New_ValueDec)
                SetCombo(Combo2, MySettings.Settings(SettKey).Reg(1).New_ValueDec)
                SetCombo(Combo3, MySettings.Settings(SettKey).Reg(3).New_ValueDec)

            ' Three registers chosen from the same list: combo n holds register n.
            Case Else
                Dim Combos() As ComboBox = {Combo1, Combo2, Combo3}
                For i As Integer = 0 To 2
                    ' Here the DecodeText itself names the item list, and the loop reads that list
                    ' again for each of the three combos.
                    For Each itm In MySMA.ComboSettings(MySettings.Settings(SettKey).DecodeText)
                        Dim objTemp As ComboItem = itm.Value
                        Combos(i).Items.Add(objTemp)
                    Next
                    ' Registers count from 1, so combo index 0 maps to register 1.
                    SetCombo(Combos(i), MySettings.Settings(SettKey).Reg(i + 1).New_ValueDec)
                Next

        End Select

        ' A stored value that matches no listed item selects the first item, as in EditComboPlus.
        For Each Combo As ComboBox In New ComboBox() {Combo1, Combo2, Combo3}
            If Combo.SelectedIndex = -1 AndAlso Combo.Items.Count > 0 Then Combo.SelectedIndex = 0
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Select Case MySettings.Settings(SettKey).DecodeText
            Case "CombTrig"
                ' These writes mirror the crossed mapping in PrenosVrednosti: Combo2 goes back to
                ' register 1 and Combo1 to register 2. Changing one side alone would swap the
                ' stored operation and input.
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Combo2.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = Combo1.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(3).New_ValueDec = Combo3.SelectedItem.Key
            Case Else
                ' Each register receives the Key of the selected item as its decimal value.
                MySettings.Settings(SettKey).Reg(1).New_ValueDec = Combo1.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(2).New_ValueDec = Combo2.SelectedItem.Key
                MySettings.Settings(SettKey).Reg(3).New_ValueDec = Combo3.SelectedItem.Key
        End Select
    End Sub

End Class
