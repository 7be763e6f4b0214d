''' <summary>
''' Shows the bits of a 16-bit setting as a checklist and writes the ticked bits back as one number.
''' SettKey must be set before the form loads, because both loading and OK look up
''' MySettings.Settings by it. On load, items come from MySMA.ComboSettings under a key built from
''' the setting's DecodeText. An item is listed only if its bit is set in an allowed-bit mask, and
''' it starts ticked if that bit is set in the current value. Grayed items are locked, so ItemCheck
''' and the All and None buttons leave them unchanged.
''' </summary>
Public Class EditCheckList

    'NewValue : Hex 0000 - ffff

    Public SettKey As String 'Setting key

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim NewValue As Integer = 0

        For Each itm In ListView1.Items
            ' Each item's Tag holds its bit position, so ticked bits 0 and 3 give 1 + 8 = 9; the ^
            ' result is a Double that is converted back to Integer.
            If itm.Checked Then NewValue = NewValue + 2 ^ itm.tag
        Next

        ' Bits with no listed item are not added, so they end up cleared in the stored value.
        MySettings.Settings(SettKey).Reg(1).New_ValueDec = NewValue

    End Sub

    Private Sub EditCheckList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadResStrings(Me)
        PrenosVrednosti()
    End Sub


    Private Sub PrenosVrednosti()

        Me.ListView1.Items.Clear()
        Me.ListView1.Groups.Clear()
        Dim Grupe As Boolean = False, IC As Boolean = False

        'monitor parameters
        Dim CBx As String, CodeDwordMax As String, DeviceType As String

        Dim DecodeText As String = MySettings.Settings(SettKey).DecodeText
        ' Drops the first four characters of DecodeText and prefixes "cbx_", so "ccb_Day" becomes
        ' "cbx_Day".
        CBx = "cbx_" + Microsoft.VisualBasic.Right(DecodeText, DecodeText.Length - 4)
        Dim Access_value As String = MySettings.Settings(SettKey).Reg(1).New_ValueHex 'Reg.New_ValueHex

        ' Only bits set in this four-digit mask, built from the setting's Max, are offered as
        ' items.
        CodeDwordMax = CodeHex(MySettings.Settings(SettKey).Max, 4, "Int")
        DeviceType = MySettings.Info.DeviceTypeOM
        ' For AlarmCount_* devices that have an A_Alarm17 setting, the mask becomes &HF, which
        ' allows only bits 0 to 3.
        If MySMA.Devices(DeviceType).Flag Like "AlarmCount_*" AndAlso MySettings.Settings.ContainsKey("A_Alarm17") Then
            CodeDwordMax = CodeHex(&HF, 4, "Int")
        End If

        If DecodeText Like "ccb_RecPar?" Then
            ListView1.Groups.Add(New ListViewGroup("1", ResLang.GetString("Res60_MeasRes_Channel")))
            ListView1.Groups.Add(New ListViewGroup("2", ResLang.GetString("Res60_MeasRes_Value")))
        End If

        ' When S_Language7 is 12, the ccb_Day mask becomes &H3FF, which allows bits 0 to 9.
        If DecodeText = "ccb_Day" AndAlso MySettings.Settings.ContainsKey("S_Language7") AndAlso MySettings.Settings("S_Language7").Reg(1).New_ValueDec = 12 Then
            CodeDwordMax = CodeHex(&H3FF, 4, "Int")
        End If

        Dim Bit As Short
        For Each Item In MySMA.ComboSettings(CBx)
            Bit = Item.Value.Key 'pozicija bita

            'preberi bit[pozicija bita] iz ComboLimits
            If Decode_Bit(CodeDwordMax, Bit, Bit) Then
                Dim itm As New ListViewItem()

                itm.Text = Item.Value.Text
                itm.Tag = Item.Value.Key
                ' The initial tick comes from the same bit of the current hex value.
                itm.Checked = Decode_Bit(Access_value, Bit, Bit)

                If DecodeText Like "ccb_RecPar?" Then
                    ' Bits 0 to 11 go to group "1" and bits 12 and up to group "2".
                    If Bit < 12 Then
                        itm.Group = ListView1.Groups("1")
                        Grupe = True
                    Else
                        itm.Group = ListView1.Groups("2")
                        IC = True
                    End If
                End If

                ListView1.Items.Add(itm)
            End If
        Next

        If DecodeText = "ccb_DisPar" Then
            ' The first listed item is forced on and grayed, which locks it; this needs at least
            ' one item to have passed the mask.
            Me.ListView1.Items(0).ForeColor = SystemColors.GrayText
            Me.ListView1.Items(0).Checked = True
        End If

        ' Groups are shown only when both groups received at least one item.
        ListView1.ShowGroups = Grupe And IC

    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If Me.ListView1.Items(e.Index).ForeColor = SystemColors.GrayText Then
            ' A check change on a grayed item is intercepted by replacing the requested NewValue.
            e.NewValue = -1
        End If
    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        ' Selection is cancelled at once, so the checkboxes alone carry state.
        e.Item.Selected = False
    End Sub

    Private Sub ButtonAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAll.Click
        For Each itm In Me.ListView1.Items
            ' Grayed items are skipped, so the locked item keeps its forced state.
            If itm.ForeColor <> SystemColors.GrayText Then itm.Checked = True
        Next
    End Sub

    Private Sub None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles None.Click
        For Each itm In Me.ListView1.Items
            If itm.ForeColor <> SystemColors.GrayText Then itm.Checked = False
        Next
    End Sub
End Class
