''' <summary>
''' A dialog that lets the user choose up to three parameters for the settings entry named by
''' SettKey, which must be set before the form loads. On load, PrenosVrednosti builds a popup menu
''' of eligible parameters grouped by measurement group, and shows each button's current choice.
''' Clicking a button stores it in SelectedButton and opens the popup below it. Cmd_DynamicMenu then
''' copies the chosen item's text and name into that button. The buttons' Tag values hold the
''' choices until OK_Button_Click writes them to registers 1 to 3.
''' </summary>
Public Class EditLCD
    ''' <summary>
    ''' Cmd_DynamicMenu writes into this button, so a button click must set it before any menu item
    ''' is chosen.
    ''' </summary>
    Dim SelectedButton As Button
    Public SettKey As String                                                      'ključ nastavitve
    '---- ZAPRI FORMO ------------------------------------------------------------

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Val turns each Tag into a number. A Tag holds either a parameter key taken from a menu
        ' item's Name or the number loaded from settings.
        MySettings.Settings.Item(SettKey).Reg(1).New_ValueDec = Val(Button1.Tag)
        MySettings.Settings.Item(SettKey).Reg(2).New_ValueDec = Val(Button2.Tag)
        MySettings.Settings.Item(SettKey).Reg(3).New_ValueDec = Val(Button3.Tag)
    End Sub

    Private Sub EditLCD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        PrenosVrednosti()
    End Sub
    '---- PrenosVrednosti --------------------------------------------------------
    Private Sub PrenosVrednosti()
        Dim item As KeyValuePair(Of String, sctParamP100)
        Dim Coll As New Collection
        Dim GrpMenuItem As ToolStripMenuItem
        Dim MnuItem As ToolStripMenuItem
        Dim Meritev As String
        PopupMnu.Items.Clear()
        Coll.Clear()
        ' Wraps register 1 of C_Connect in asterisks. For example, a value of 3 gives "*3*", which
        ' InStr finds inside a Connection string such as "*1*3*".
        Meritev = "*" & MySettings.Settings.Item("C_Connect").Reg(1).New_ValueDec & "*"
        ' A parameter is listed only when it is displayed, enabled, matches the connection pattern
        ' and has a MeasKey above 0.
        For Each item In MySettings.Proc100.Params
            If item.Value.Display = True And item.Value.Enabled = True _
             And InStr(1, item.Value.Connection, Meritev) <> 0 _
             And item.Value.MeasKey > 0 Then
                GrpMenuItem = New ToolStripMenuItem(Nothing, _
                                                    MDIForm1.imgMeasGroups.Images.Item(MySMA.MeasurGroups.Item(item.Value.MeasGroup).Image), _
                                                    Nothing, _
                                                    "G_" & item.Value.MeasGroup)
                ' A group item is built for every parameter, but only the first one for each group
                ' is kept. Coll, keyed by group, sends later parameters to that same submenu.
                If Coll.Contains(item.Value.MeasGroup) = False Then
                    Coll.Add(GrpMenuItem, item.Value.MeasGroup)
                    PopupMnu.Items.Add(GrpMenuItem)
                End If
                MnuItem = New ToolStripMenuItem(item.Value.Name, _
                                                Nothing, _
                                                AddressOf Me.Cmd_DynamicMenu, _
                                                item.Key)
                Coll(item.Value.MeasGroup).DropDownItems.Add(MnuItem)
            End If
        Next
        PopupMnu.Items.Add(New ToolStripSeparator)
        ' The "not set" entry's name comes from Keys.None, which converts to "0". Choosing it
        ' makes the button's Tag "0", and OK saves that as 0.
        GrpMenuItem = New ToolStripMenuItem(ResLang.GetString("Res25_NotSet"), _
                                            imgControl.Images.Item("Close"), _
                                            AddressOf Me.Cmd_DynamicMenu, _
                                            Keys.None)
        PopupMnu.Items.Add(GrpMenuItem)
        '--- nastavljene vrednosti gumbov
        Button1.Tag = MySettings.Settings.Item(SettKey).Reg(1).New_ValueDec
        ' A Tag of 0 means no parameter is set. Any other value is used as a key into Params to
        ' look up the name to display.
        If Button1.Tag = 0 Then
            Button1.Text = ResLang.GetString("Res25_NotSet")
        Else
            Button1.Text = MySettings.Proc100.Params.Item(Button1.Tag).Name
        End If
        Button2.Tag = MySettings.Settings.Item(SettKey).Reg(2).New_ValueDec
        If Button2.Tag = 0 Then
            Button2.Text = ResLang.GetString("Res25_NotSet")
        Else
            Button2.Text = MySettings.Proc100.Params.Item(Button2.Tag).Name
        End If
        Button3.Tag = MySettings.Settings.Item(SettKey).Reg(3).New_ValueDec
        If Button3.Tag = 0 Then
            Button3.Text = ResLang.GetString("Res25_NotSet")
        Else
            Button3.Text = MySettings.Proc100.Params.Item(Button3.Tag).Name
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SelectedButton = Button1
        ' Opens the popup just below the button, overlapping its bottom edge by one pixel.
        PopupMnu.Show(SelectedButton, 0, SelectedButton.Height - 1)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelectedButton = Button2
        PopupMnu.Show(SelectedButton, 0, SelectedButton.Height - 1)
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SelectedButton = Button3
        PopupMnu.Show(SelectedButton, 0, SelectedButton.Height - 1)
    End Sub
    '--- Vrednost se nastavi v gumbu
    Public Sub Cmd_DynamicMenu(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is late-bound. Its Name is the parameter key given to the menu item in
        ' PrenosVrednosti.
        SelectedButton.Text = sender.Text
        SelectedButton.Tag = sender.Name
    End Sub
End Class
