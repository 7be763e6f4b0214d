' Edits one memory-record setting picked by SettKey, where register 1 holds a measurement
' parameter id and register 2 holds a trigger function. On load it builds a popup menu of
' parameters grouped by measurement group and fills the function combo. It also sets the save
' checkbox by comparing Action1_Flag with the record count stored in the linked Action1 setting.
' Menu clicks or typed harmonic numbers change the chosen parameter in cmdParameter.Tag. OK writes
' both registers back and, if the checkbox is enabled, stores the new record count and calls
' AfterSetAction on the Action1 setting.
Imports DbHelper

Public Class EditMemoryRecord
  Public SettKey As String
  Dim RecordsCount As Short

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' Val is needed because Tag may hold a number or a menu item name string.
    MySettings.Settings(SettKey).Reg("1").New_ValueDec = Val(cmdParameter.Tag)
    MySettings.Settings(SettKey).Reg("2").New_ValueDec = cmbFunction.SelectedItem.Key

    ' Preštej zapise v memory record
    If chkSave.Enabled Then
      ' Izračunaj naslednje trenutno število zapisov
      If chkSave.Checked Then
        ' With a flag of 5, a checked box stores 5 records and an unchecked one stores 4.
        RecordsCount = MySettings.Settings(SettKey).Action1_Flag
      Else
        RecordsCount = MySettings.Settings(SettKey).Action1_Flag - 1
      End If
      MySettings.Settings(MySettings.Settings(SettKey).Action1).Reg("1").New_ValueDec = RecordsCount
      Call SettingsManagement.AfterSetAction(MySettings.Settings(SettKey).Action1, MySettings, MySettings.Settings(MySettings.Settings(SettKey).Action1).Action1, True)
    End If
  End Sub

  Private Sub EditMemoryRecord_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Prevedi pogovorno okno
    LoadResStrings(Me)

    PrenosVrednosti()
  End Sub

  Private Sub PrenosVrednosti()
    Dim Data As Short = MySettings.Settings(SettKey).Reg.Item("1").New_ValueDec
    Dim Harm As Short

    ' Nastavim parameter
    cmdParameter.Tag = Data
    ' For harmonic groups 300, 310 and 320, the caption adds the harmonic number taken from Data.
    Harm = HarmonicNumber(Data)

    If MySettings.Proc100.Params.ContainsKey(Data) Then
      Select Case MySettings.Proc100.Params.Item(Data).MeasGroup
        Case "300", "310", "320"
          cmdParameter.Text = MySettings.Proc100.Params.Item(Data).Name & " " & Harm
        Case Else
          cmdParameter.Text = MySettings.Proc100.Params.Item(cmdParameter.Tag).Name
      End Select
    Else
      cmdParameter.Text = "-"
    End If
    Call NapolniMenu()

    ' Napolnim kombo  
    cmbFunction.Items.Clear()
    For Each cbxItem As Object In MySMA.ComboSettings("cbx_Value")
      ' A combo entry is added only if AddToCombo accepts its key against the setting's Max, given
      ' as four hex digits.
      If AddToCombo(CodeHex(MySettings.Settings(SettKey).Max, 4, "Int"), cbxItem.Value.Key) Then
        Dim myItem As ComboItem = cbxItem.Value
        Call cmbFunction.Items.Add(myItem)
      End If
    Next cbxItem
    Call SetCombo(cmbFunction, MySettings.Settings(SettKey).Reg.Item("2").New_ValueDec)

    If MySettings.Proc100.Params.ContainsKey(Data) Then
      ' Groups 100 and 105 force On_Off_Change and hide the function selector.
      If MySettings.Proc100.Params.Item(Data).MeasGroup = 100 Or MySettings.Proc100.Params.Item(Data).MeasGroup = 105 Then
        Call SetCombo(cmbFunction, eTriggerFunction.On_Off_Change)
        Label2.Visible = False
        cmbFunction.Visible = False
      Else
        Label2.Visible = True
        cmbFunction.Visible = True
      End If
    Else
      Label2.Visible = True
      cmbFunction.Visible = True
    End If

    ' Preštej zapise v memory record
    RecordsCount = MySettings.Settings(MySettings.Settings(SettKey).Action1).Reg("1").New_ValueDec
    ' Any count above 128 is treated as zero.
    If RecordsCount > 128 Then RecordsCount = 0

    ' With a count of 5, a flag of 3 gives checked and disabled, 5 gives checked and enabled, and
    ' 6 gives unchecked and enabled.
    If MySettings.Settings(SettKey).Action1_Flag <= RecordsCount Then
      chkSave.Checked = True
    Else
      chkSave.Checked = False
    End If

    If MySettings.Settings(SettKey).Action1_Flag < RecordsCount Then
      chkSave.Enabled = False
    Else
      chkSave.Enabled = True
    End If
  End Sub

  Public Sub Cmd_DynamicMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ' The item's Name is the parameter key set in NapolniMenu.
    cmdParameter.Text = sender.Text
    cmdParameter.Tag = sender.Name

    If MySettings.Proc100.Params.Item(cmdParameter.Tag).MeasGroup = 100 Or MySettings.Proc100.Params.Item(cmdParameter.Tag).MeasGroup = 105 Then
      Call SetCombo(cmbFunction, eTriggerFunction.On_Off_Change)
      Label2.Visible = False
      cmbFunction.Visible = False
    Else
      Label2.Visible = True
      cmbFunction.Visible = True
    End If

  End Sub

  Private Sub cmdParameter_Click(sender As System.Object, e As System.EventArgs) Handles cmdParameter.Click
    PopupMnu.Show(cmdParameter, 0, cmdParameter.Height - 1)
  End Sub

  Private Sub TxtMenu_KeyPress(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.KeyPressEventArgs)

    ' Only the Enter key commits the typed harmonic.
    If e.KeyChar = Chr(13) Then
      ' The harmonic must be between 1 and the device's HarmonicMax, or the entry is ignored.
      If Not Preveri_Min_Max(sender.Text, 1, MySMA.Devices(MySettings.Info.DeviceTypeOM).HarmonicMax, 0, "") Then Exit Sub

      e.Handled = True
      cmdParameter.Text = MySettings.Proc100.Params.Item(sender.Tag).Name & " " & sender.Text
      ' The stored id is the base key plus the harmonic minus 1, so base 300 with harmonic 3 gives
      ' 302.
      cmdParameter.Tag = Val(sender.Tag) + Val(sender.Text) - 1
      Label2.Visible = True
      cmbFunction.Visible = True

      PopupMnu.Hide()
    End If
  End Sub

  Private Sub NapolniMenu()
    Dim strSearch As String
    Dim mySMGcol As New Collection
    Dim myMenu, myItem As ToolStripMenuItem
    Dim myTextBox As ToolStripTextBox

    Call PopupMnu.Items.Clear()
    Call mySMGcol.Clear()

    strSearch = "*0*"
    ' InStr matches the asterisks literally, so Connection must contain the whole pattern built
    ' from the C_Connect value.
    If MySettings.Settings.ContainsKey("C_Connect") Then strSearch = "*" & MySettings.Settings("C_Connect").Reg("1").New_ValueDec & "*"

    For Each itmParam In MySettings.Proc100.Params
      ' Parameters are listed only if they are memory-capable and enabled, match the connection
      ' and have a positive MeasKey.
      If itmParam.Value.Memory And itmParam.Value.Enabled And InStr(1, itmParam.Value.Connection, strSearch) And itmParam.Value.MeasKey > 0 Then
        ' A group menu is built for every parameter, but only the first one per group is kept and
        ' shown.
        myMenu = New ToolStripMenuItem(MySMA.MeasurGroups(itmParam.Value.MeasGroup).Name, MDIForm1.imgMeasGroups.Images(MySMA.MeasurGroups(itmParam.Value.MeasGroup).Image), Nothing, "G_" & itmParam.Value.MeasGroup)
        If Not mySMGcol.Contains(itmParam.Value.MeasGroup) Then
          Call mySMGcol.Add(myMenu, itmParam.Value.MeasGroup, Nothing, Nothing)
          Call PopupMnu.Items.Add(myMenu)
        End If

        Select Case itmParam.Value.MeasGroup
          ' Harmonic groups get a two-character text box that starts at 1 and keeps the parameter
          ' key in its Tag.
          Case "300", "310", "320"
            myItem = New ToolStripMenuItem(itmParam.Value.Name, Nothing, Nothing, itmParam.Key)
            myTextBox = New ToolStripTextBox
            myTextBox.Text = 1
            myTextBox.Tag = itmParam.Key
            myTextBox.MaxLength = 2
            AddHandler myTextBox.KeyPress, AddressOf TxtMenu_KeyPress
            Call myItem.DropDownItems.Add(myTextBox)
          Case Else
            myItem = New ToolStripMenuItem(itmParam.Value.Name, Nothing, AddressOf Cmd_DynamicMenu_Click, itmParam.Key)
        End Select
        ' The collection is keyed by group, so each item goes under its group's single menu.
        Call mySMGcol(itmParam.Value.MeasGroup).DropDownItems.Add(myItem)
      End If
    Next
  End Sub

End Class
