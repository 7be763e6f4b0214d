' Shows a device's LCD and navigation keys in an interactive window and keeps them refreshed from
' the device. Load builds the slot tables and the popup menu, then TimerLCD calls RefreshOnTimer,
' which asks MyDevice.ReadData for the screen state. Key presses and label clicks go through
' RefreshOnKey. While Komuniciram is set they only store their index in KeyIndex, and the next
' RefreshOnTimer uses it, so reads never overlap. Closing uses the same route: a close during
' communication is cancelled and retried once the read finishes.
Option Explicit On
Imports MiQen2.xb_Deklaracije

Public Class frmInteractiv
    ''' <summary>
    '''Naprava, ki jo obdelujemo
    ''' </summary>
    Public MyDevice As objInteractiv

    ''' <summary>
    ''' Slovar, ki se uporablja pri osvežitvi stanja na katerem slotu (A1, A2, A3 ipd.) kateri digitron ali podatek je
    ''' </summary>
    Public SlotA As New Dictionary(Of String, Object)
    Public SlotB As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Pending request for RefreshOnTimer: 0–4 are the keys (OK, Up, Down, Left, Right, as mapped
    ''' in KeyDown), 5 means a plain refresh with no key, and -5 means a close is waiting.
    ''' </summary>
    Private KeyIndex As Int16


    Private Sub frmInteractiv_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Text = ResLang.GetString("Res13_frmDevices_04") & " " & MyDevice.SerNo

        'Nastavimo barvo ozadja glede na nastavitev v rezervni kopiji SMA
        picLCD.BackColor = MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).BackColor
        picLCD.Image = Nothing

        'Omogočimo časovnik (ki skrbi za osvežitev stanja)
        TimerLCD.Enabled = True
        TimerAlarm.Enabled = False

        'Prva osvežitev
        KeyIndex = 5

        PopupLcd.Items.Clear()
        ' The fourth argument becomes the item's Name, which Cmd_DynamicMenu_Click uses to tell
        ' Copy apart from the colour keys.
        PopupLcd.Items.Add(New ToolStripMenuItem(xb_Deklaracije.ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, AddressOf Cmd_DynamicMenu_Click, "Copy"))
        PopupLcd.Items.Add(New ToolStripSeparator)
        For Each oneColor As KeyValuePair(Of String, objColor) In MySMA.LcdIlumination.Colors
            PopupLcd.Items.Add(New ToolStripMenuItem(oneColor.Value.Text, Nothing, AddressOf Cmd_DynamicMenu_Click, oneColor.Key))
        Next

        lblUp.Text = ""
        lblOK.Text = ""
        lblDown.Text = ""
        lblLeft.Text = ""
        lblRight.Text = ""
        Stat_Alarm1.Visible = False
        Stat_Alarm2.Visible = False

        SlotA.Clear()
        SlotB.Clear()
        ' The integer keys are converted to the strings "0" to "7", because the dictionary is
        ' keyed by String.
        SlotA.Add(0, Stat_Slot_A1)
        SlotA.Add(1, Stat_Slot_A2)
        SlotA.Add(2, Stat_Slot_A3)
        SlotA.Add(3, Stat_Slot_A4)
        SlotA.Add(4, Stat_Slot_A5)
        SlotA.Add(5, Stat_Slot_A6)
        SlotA.Add(6, Stat_Slot_A7)
        SlotA.Add(7, Stat_Slot_A8)
        SlotB.Add(0, Stat_Slot_B1)
        SlotB.Add(1, Stat_Slot_B2)
        SlotB.Add(2, Stat_Slot_B3)
        SlotB.Add(3, Stat_Slot_B4)
        SlotB.Add(4, Stat_Slot_B5)
        SlotB.Add(5, Stat_Slot_B6)
        SlotB.Add(6, Stat_Slot_B7)
        SlotB.Add(7, Stat_Slot_B8)

        '---------------------------------------
        'RAZPOREJANJE GRADNIKOV
        MyDevice.RazporediGradnike()
        ' The slots are accessed late-bound, so each control only needs a visible property. All
        ' sixteen start hidden after RazporediGradnike.
        For Each objDev As KeyValuePair(Of String, Object) In SlotA
            objDev.Value.visible = False
        Next
        For Each objDev As KeyValuePair(Of String, Object) In SlotB
            objDev.Value.visible = False
        Next

        RefreshOnTimer()

    End Sub

    Private Sub TimerAlarm_Tick(sender As System.Object, e As System.EventArgs) Handles TimerAlarm.Tick
        'Uporablja se pri opozorilno alarmnih napravah za utripanje
        If MyDevice.AlarmStatusControl.Visible Then
            MyDevice.AlarmStatusControl.Visible = False
        Else
            MyDevice.AlarmStatusControl.Visible = True
        End If
    End Sub

    Private Sub TimerLCD_Tick(sender As System.Object, e As System.EventArgs) Handles TimerLCD.Tick
        RefreshOnTimer()
    End Sub

    Private Sub RefreshOnTimer()
        ' The request is copied and KeyIndex is reset before reading. Any value written during
        ' ReadData is therefore a new request that arrived while communicating.
        Dim InitialKeyIndex As Int16 = KeyIndex
        If Not Komuniciram Then
            KeyIndex = 5
            If InitialKeyIndex >= 0 And InitialKeyIndex < 6 Then
                MyDevice.ReadData(InitialKeyIndex)
                ' Example: Down is pressed during ReadData, so RefreshOnKey stores 2. KeyIndex is
                ' then 2, which is below 5, so the recursion reads with key 2. A close request
                ' (-5) is also below 5, and the recursive call closes the form.
                If KeyIndex < 5 Then
                    'Ponovno sprožENO osvežitev - še nisem prebral vsega
                    RefreshOnTimer()
                End If
            End If
            ' This completes a close that FormClosing cancelled while a read was running.
            If InitialKeyIndex = -5 Then
                'Zapiranje frmInteractiv
                Me.Close()
            End If
        End If
    End Sub

    Private Sub RefreshOnKey(ByVal Index As Byte)
        'Osvežitev stanja naprav pri pritisku na tipko.
        'V MyDevice.KeyMap je za vsako tipko v vrsti KEYMAPENTRY zapisan izpis stanja.
        If Komuniciram Then
            'Prekinemo teko komunikacijo
            'in sprožimo osvežitev po zaključku prekinjene komunikacije
            KeyIndex = Index
        Else
            MyDevice.ReadData(Index)
            ' After a key read, RefreshOnTimer runs with the current KeyIndex, normally 5, so a
            ' plain refresh follows.
            If Index < 5 Then
                'Ponovno sprožENO osvežitev - še nisem prebral vsega
                RefreshOnTimer()
            End If
        End If
    End Sub

    Private Sub frmInteractiv_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim i1 As Integer
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter counts as OK only while lblOK is shown. Other keys are ignored.
                If lblOK.Visible Then
                    i1 = 0
                Else
                    Exit Sub
                End If
            Case Keys.Up
                i1 = 1
            Case Keys.Down
                i1 = 2
            Case Keys.Left
                i1 = 3
            Case Keys.Right
                i1 = 4
            Case Else
                Exit Sub
        End Select
        RefreshOnKey(i1)
    End Sub

    Private Sub lblOK_Click(sender As Object, e As System.EventArgs) Handles lblOK.Click
        RefreshOnKey(0)
    End Sub

    Private Sub lblUp_Click(sender As Object, e As System.EventArgs) Handles lblUp.Click
        RefreshOnKey(1)
    End Sub

    Private Sub lblDown_Click(sender As Object, e As System.EventArgs) Handles lblDown.Click
        RefreshOnKey(2)
    End Sub

    Private Sub lblLeft_Click(sender As Object, e As System.EventArgs) Handles lblLeft.Click
        RefreshOnKey(3)
    End Sub

    Private Sub lblRight_Click(sender As Object, e As System.EventArgs) Handles lblRight.Click
        RefreshOnKey(4)
    End Sub

    Private Sub picLCD_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picLCD.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'Prikaži ponudbeni meni
            PopupLcd.Show(Me, Me.picLCD.Location.X + e.Location.X, Me.picLCD.Location.Y + e.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Generičen klic iz dinamičnega pop-up menija
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub Cmd_DynamicMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.Name = "Copy" Then
            MyDevice.CopyImage()
        Else
            ' Any name other than Copy is a colour key, because every other item got its key as
            ' Name when built in Load.
            MySMA.LcdIlumination.Selected = sender.Name
        End If
    End Sub

    Private Sub frmInteractiv_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Komuniciram Then
            ' The close is cancelled and stored as -5. RefreshOnTimer calls Close again once
            ' Komuniciram is cleared.
            KeyIndex = -5
            e.Cancel = True
        Else
            TimerLCD.Enabled = False
            TimerAlarm.Enabled = False
        End If
    End Sub

    Private Sub frmInteractiv_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'Dalotrenje zaključka Form_QueryUnload; priredba imen source ClsMain.Izbor_Izhod
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
