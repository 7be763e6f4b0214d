''' <summary>
''' Edits the settings for the RS, IP, USB, IR, LPR and FLAG links in one of two modes, chosen by
''' EditMainComm before the form is shown. The constructor fills the combos from the MyComms lists.
''' Load first shows the global values from MyComms.ComObj. In device mode it then overlays a copy
''' of frmMyNewDevice.CommPort. On OK, main mode writes every tab back to MyComms.ComObj and records
''' the selected tab in MyComms.Selected. Device mode fills only the selected tab's fields into the
''' copy and assigns it back to frmMyNewDevice.CommPort. Tab index i always pairs with
''' MyComms.Names(i + 1), so the tab order must follow the order of that collection.
''' </summary>
Public Class frmKomunikacija
    '####################################################################################
    'nastavitve za Ethernet [IP & Port] - spremeni c:\Windows\System32\drivers\etc\services 
    'telnet	23/tcp
    'telnet	23/udp

    'Infrared Port 
    'Miovision iR 3100
    'iR 3100
    'Takes a constant baud rate of 115200. The data size, parity and stop bits can be arbitrarily set, as the device automatically sets these at 8, none, and 1 respectively.
    '####################################################################################
    Public EditMainComm As Boolean = True
    ''' <summary>
    ''' Zero-based tab index. It comes from the one-based position in MyComms.Names, and
    ''' OK_Button_Click reverses the offset with +1.
    ''' </summary>
    Dim SelectedIndex As Integer
    ''' <summary>
    ''' Working copy in device mode and Nothing in main mode; it reaches frmMyNewDevice only through
    ''' the assignment in OK_Button_Click, so closing any other way leaves the device's settings
    ''' untouched.
    ''' </summary>
    Dim CommPort As CommPortObj

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        LoadResStrings(Me)

        ' The same port list goes into all five port combos, so each tab offers identical choices.
        For Each Vrata As Object In MyComms.Ports
            cmbVrataRS.Items.Add(Vrata)
            cmbVrataUSB.Items.Add(Vrata)
            cmbVrataIR.Items.Add(Vrata)
            cmbVrataLPR.Items.Add(Vrata)
            cmbVrataFLAG.Items.Add(Vrata)
        Next

        cmbHitrost.Items.Clear()
        cmbHitrostFLAG.Items.Clear()
        For Each Hitrost As Object In MyComms.Speeds
            cmbHitrost.Items.Add(Hitrost)
            ' The FLAG speed list keeps only speeds below 10000: 9600 is added, 19200 and 115200
            ' are not. Each entry must have a numeric string form for CDbl.
            If CDbl(Hitrost.ToString) < 10000 Then cmbHitrostFLAG.Items.Add(Hitrost)
        Next

        cmbParnost.Items.Clear()
        For Each Parnost As Object In MyComms.Paritys
            cmbParnost.Items.Add(Parnost)
        Next

        cmbDataBits.Items.Clear()
        For Each DataBit As Object In MyComms.DataBits
            cmbDataBits.Items.Add(DataBit)
        Next

        cmbStop.Items.Clear()
        For Each StopBit As Object In MyComms.StopBits
            cmbStop.Items.Add(StopBit)
        Next

        cmbNaprava.Items.Clear()
        For Each Naprava As Object In MyComms.LPR_Devices
            cmbNaprava.Items.Add(Naprava)
        Next

        cmbProtokol.Items.Clear()
        For Each Protokol As Object In MyComms.IP_Protocols
            cmbProtokol.Items.Add(Protokol)
        Next
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolTip1.ToolTipTitle = MyApp.Name

        ' Global values are loaded first so every tab shows something; in device mode
        ' PrenosVrednostiMyDevices then replaces only the tab that matches the device's type.
        PrenosVrednosti()

        If EditMainComm Then
            ' The device address applies only to a single device, so it is hidden when editing the
            ' global settings.
            lblAddress.Visible = False : txtAddress.Visible = False : CommPort = Nothing
            SelectedIndex = GetComboIndex(MyComms.Names, MyComms.Selected) - 1
        Else
            lblAddress.Visible = True : txtAddress.Visible = True
            ' A device that has no link type yet gets a new, empty object and opens on the
            ' globally selected tab.
            If frmMyNewDevice.CommPort.Type Is Nothing Then
                CommPort = New CommPortObj
                SelectedIndex = GetComboIndex(MyComms.Names, MyComms.Selected) - 1
            Else
                ' Cloning keeps edits on a copy until OK, so cancelling leaves the device's
                ' original object as it was.
                Dim Cloner As New CommPortobjClone
                CommPort = Cloner.Clone(frmMyNewDevice.CommPort)
                SelectedIndex = GetComboIndex(MyComms.Names, CommPort.Type.Key) - 1
                PrenosVrednostiMyDevices()
            End If
        End If
        Tab1.SelectTab(SelectedIndex)

        'odstranimo IR port, ker nima smisla pri MDI
        If MyApp.Name <> "MiQen" And Tab1.TabPages.Count > 4 Then
            ' Page 5 is removed before page 4 because removing 4 first would shift the old page 5
            ' down to index 4.
            Tab1.TabPages.Remove(Tab1.TabPages(5)) : Tab1.TabPages.Remove(Tab1.TabPages(4))
        End If

    End Sub

    Private Sub PrenosVrednosti()
        SetCombo(cmbVrataRS, MyComms.ComObj.Item("RS").Port.Key)
        SetCombo(cmbHitrost, MyComms.ComObj.Item("RS").Speed.Key)
        SetCombo(cmbParnost, MyComms.ComObj.Item("RS").Parity.Key)
        SetCombo(cmbDataBits, MyComms.ComObj.Item("RS").DataBit.Key)
        SetCombo(cmbStop, MyComms.ComObj.Item("RS").StopBit.Key)

        txtIP_Address.Text = MyComms.ComObj.Item("IP").IP_Address
        txtIP_Port.Text = MyComms.ComObj.Item("IP").IP_Port
        ' Val turns the stored delay into a number: "250" shows as 250, and text with no leading
        ' digits shows as 0.
        txtDelay.Text = Val(MyComms.ComObj.Item("IP").IP_Delay)

        SetCombo(cmbProtokol, MyComms.ComObj.Item("IP").IP_Protocol.Key)

        SetCombo(cmbVrataUSB, MyComms.ComObj.Item("USB").Port.Key)
        SetCombo(cmbVrataIR, MyComms.ComObj.Item("IR").Port.Key)

        SetCombo(cmbVrataLPR, MyComms.ComObj.Item("LPR").Port.Key)
        SetCombo(cmbNaprava, MyComms.ComObj.Item("LPR").LPR_Device.Key)

        SetCombo(cmbVrataFLAG, MyComms.ComObj.Item("FLAG").Port.Key)
        SetCombo(cmbHitrostFLAG, MyComms.ComObj.Item("FLAG").Speed.Key)

        ' Default address for main mode, where the box is hidden; in device mode
        ' PrenosVrednostiMyDevices overwrites it.
        txtAddress.Text = "33"
    End Sub

    Private Sub PrenosVrednostiMyDevices()
        'lokalna stvar - vedno se zapiše
        txtAddress.Text = CommPort.DeviceAddress

        ' Only the controls of the device's own link type are replaced; the other tabs keep the
        ' global values set by PrenosVrednosti.
        Select Case CommPort.Type.Key
            Case "RS"
                SetCombo(cmbVrataRS, CommPort.Port.Key)
                SetCombo(cmbHitrost, CommPort.Speed.Key)
                SetCombo(cmbParnost, CommPort.Parity.Key)
                SetCombo(cmbDataBits, CommPort.DataBit.Key)
                SetCombo(cmbStop, CommPort.StopBit.Key)
            Case "IP"
                txtIP_Address.Text = CommPort.IP_Address
                txtIP_Port.Text = CommPort.IP_Port
                txtDelay.Text = CommPort.IP_Delay
                SetCombo(cmbProtokol, CommPort.IP_Protocol.Key)
            Case "USB"
                SetCombo(cmbVrataUSB, CommPort.Port.Key)
            Case "IR"
                SetCombo(cmbVrataIR, CommPort.Port.Key)
            Case "LPR"
                SetCombo(cmbVrataLPR, CommPort.Port.Key)
            Case "FLAG"
                SetCombo(cmbVrataFLAG, CommPort.Port.Key)
                SetCombo(cmbHitrostFLAG, CommPort.Speed.Key)
        End Select
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The wait cursor is set before the many collection writes, and it is reset only after
        ' Close.
        Cursor = Cursors.WaitCursor
        If EditMainComm Then
            'ta možnost velja ko v meniju Izberi napravo kliknemo Komunikacija - glavne opcije
            MyComms.ComObj.Item("RS").Port = cmbVrataRS.SelectedItem
            ' In main mode every tab is saved, not just the selected one, so the global settings
            ' of all link types follow the controls.
            MyComms.ComObj.Item("USB").Port = cmbVrataUSB.SelectedItem
            MyComms.ComObj.Item("IR").Port = cmbVrataIR.SelectedItem
            MyComms.ComObj.Item("LPR").Port = cmbVrataLPR.SelectedItem
            MyComms.ComObj.Item("FLAG").Port = cmbVrataFLAG.SelectedItem

            MyComms.ComObj.Item("RS").Speed = cmbHitrost.SelectedItem
            MyComms.ComObj.Item("FLAG").Speed = cmbHitrostFLAG.SelectedItem

            MyComms.ComObj.Item("RS").Parity = cmbParnost.SelectedItem
            MyComms.ComObj.Item("RS").DataBit = cmbDataBits.SelectedItem
            MyComms.ComObj.Item("RS").StopBit = cmbStop.SelectedItem

            MyComms.ComObj.Item("IP").IP_Protocol = cmbProtokol.SelectedItem

            MyComms.ComObj.Item("IP").IP_Address = txtIP_Address.Text
            MyComms.ComObj.Item("IP").IP_Port = txtIP_Port.Text
            MyComms.ComObj.Item("IP").IP_Delay = txtDelay.Text

            MyComms.ComObj.Item("LPR").LPR_Device = cmbNaprava.SelectedItem
            ' The LPR speed comes from the device key: key 1 gives 9600, key 2 gives 38400, and
            ' any other key leaves the stored LPR speed unchanged.
            If cmbNaprava.SelectedItem.key = 1 Then MyComms.ComObj.Item("LPR").Speed = MyComms.Speeds.Item("9600")
            If cmbNaprava.SelectedItem.key = 2 Then MyComms.ComObj.Item("LPR").Speed = MyComms.Speeds.Item("38400")

            ' The selected tab becomes the active link type, for example tab 0 maps to
            ' MyComms.Names(1).
            MyComms.Selected = MyComms.Names(Tab1.SelectedIndex + 1).Key
            CommPrenosMDI() 'se izvede ob zaprtju forme (PRENOS VREDNOSTI NA FORMO)
        Else
            'vrednosti prepišemo samo ob izhodu iz Okna (klik OK) - v frmNewDevice
            CommPort.Type = MyComms.Names(Tab1.SelectedIndex + 1)
            'reset vrednosti - el. CommPort se ustvari ob vsaki izvedbi, razen če opustimo to okno s "Prekliči"
            'če uporabnik med seanso pritiska V REDU - ne rabi RESET vrednosti - ker se polni zasebna spremeljivka zrednostmi prejšnjega tipa vmesnika

            'lokalna stvar
            'MyDevices.CommPort.DeviceAddress se zapiše šele na frmNewCommDevice ob kliku na V redu in morebiten vnos dodatnih AssignedPorts
            CommPort.DeviceAddress = txtAddress.Text
            ' Only the selected type's fields are written; fields left over from the device's
            ' earlier type stay as they were in the copy.
            Select Case CommPort.Type.Key
                Case "RS"
                    CommPort.Port = cmbVrataRS.SelectedItem
                    CommPort.Speed = cmbHitrost.SelectedItem
                    CommPort.Parity = cmbParnost.SelectedItem
                    CommPort.DataBit = cmbDataBits.SelectedItem
                    CommPort.StopBit = cmbStop.SelectedItem
                Case "IP"
                    CommPort.IP_Protocol = cmbProtokol.SelectedItem
                    CommPort.IP_Address = txtIP_Address.Text
                    CommPort.IP_Port = txtIP_Port.Text
                    CommPort.IP_Delay = txtDelay.Text
                Case "USB"
                    CommPort.Port = cmbVrataUSB.SelectedItem
                    ' USB and IR ignore the RS combos and always use 115200 with item 1 of each
                    ' parity, data bit and stop bit list.
                    CommPort.Speed = MyComms.Speeds.Item("115200")
                    CommPort.Parity = MyComms.Paritys.Item(1)
                    CommPort.DataBit = MyComms.DataBits.Item(1)
                    CommPort.StopBit = MyComms.StopBits.Item(1)

                Case "IR"
                    CommPort.Port = cmbVrataIR.SelectedItem
                    CommPort.Speed = MyComms.Speeds.Item("115200")
                    CommPort.Parity = MyComms.Paritys.Item(1)
                    CommPort.DataBit = MyComms.DataBits.Item(1)
                    CommPort.StopBit = MyComms.StopBits.Item(1)

                Case "LPR"
                    CommPort.Port = cmbVrataLPR.SelectedItem
                    ' The same device-key mapping as in main mode sets the speed: key 1 gives
                    ' 9600, key 2 gives 38400.
                    If cmbNaprava.SelectedItem.key = 1 Then CommPort.Speed = MyComms.Speeds.Item("9600")
                    If cmbNaprava.SelectedItem.key = 2 Then CommPort.Speed = MyComms.Speeds.Item("38400")

                    CommPort.Parity = MyComms.Paritys.Item(1)
                    CommPort.DataBit = MyComms.DataBits.Item(1)
                    CommPort.StopBit = MyComms.StopBits.Item(1)

                Case "FLAG"
                    CommPort.Port = cmbVrataFLAG.SelectedItem
                    CommPort.Speed = cmbHitrostFLAG.SelectedItem

                    CommPort.Parity = MyComms.Paritys.Item(1)
                    CommPort.DataBit = MyComms.DataBits.Item(1)
                    CommPort.StopBit = MyComms.StopBits.Item(1)
            End Select
            ' The whole working object is handed back, so frmMyNewDevice receives the address and
            ' the link settings together.
            frmMyNewDevice.CommPort = CommPort
        End If
        Close()
        Cursor = Cursors.Default
    End Sub

    Private Sub cmdFindUSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindUSB.Click
        'http://groups.google.com/group/microsoft.public.vb.winapi/browse_thread/thread/259ba27d81758659/47c3606f1c2bebb2?show_docid=47c3606f1c2bebb2
        'http://www.codeproject.com/KB/usb/HidMsgTest.aspx?display=Print
        'http://www.codeproject.com/KB/winsdk/UsbDriverAccess.aspx
        'http://www.codeproject.com/KB/system/usbdrivers.aspx

        Dim cc As Object, aa As Object
        Dim br As Integer = 0, st As String = "", vw As String = ""

        Cursor = Cursors.WaitCursor
        Dim propertyName As String = "Measuring Device"
        Dim InstalledDriver_VendorID As String = "STMicroelectronics"

        ' A WMI query lists the serial ports Windows knows about, each with a Description and a
        ' DeviceID.
        aa = GetObject("winmgmts:").ExecQuery("Select * from Win32_SerialPort")

        For Each cc In aa

            ' InStr returns a position or 0, and Or of two integers is non-zero when either text
            ' is found, so a port matches on either substring.
            If InStr(cc.Description, propertyName) Or InStr(cc.Description, InstalledDriver_VendorID) Then
                br += 1 : st &= cc.DeviceID & ": USB " & cc.Description & vbCr
                ' Only the last match is kept for selection, while st collects a line for every
                ' match for the tooltip.
                vw = cc.DeviceID
            End If

        Next cc
        ' Placed after the WMI loop, so errors during enumeration still surface; from here on,
        ' failing statements such as the tooltip calls are skipped.
        On Error Resume Next
        Beep(800, 15)
        If br = 0 Then
            ToolTip1.ToolTipIcon = ToolTipIcon.Warning
            ' The warning appears near the button's lower right, at 3/4 of its width and 2/3 of
            ' its height, for 2500 ms.
            ToolTip1.Show(ResLang.GetString("Res22_Frm_Comm_90"), cmdFindUSB, CInt(3 * cmdFindUSB.Width / 4), CInt(2 * cmdFindUSB.Height / 3), 2500)
            'code problem fix with write twice
            ToolTip1.Show(ResLang.GetString("Res22_Frm_Comm_90"), cmdFindUSB, CInt(3 * cmdFindUSB.Width / 4), CInt(2 * cmdFindUSB.Height / 3), 2500)
        Else
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
            ToolTip1.Show(st, cmbVrataUSB, CInt(cmbVrataUSB.Width / 2.5), CInt(2 * cmbVrataUSB.Height / 3), 2000)
            ToolTip1.Show(st, cmbVrataUSB, CInt(cmbVrataUSB.Width / 2.5), CInt(2 * cmbVrataUSB.Height / 3), 2000)
            ' Selects the last found port in the USB combo and moves focus there, so pressing OK
            ' saves it.
            SetCombo(cmbVrataUSB, vw)
            cmbVrataUSB.Select()
        End If
        Cursor = Cursors.Default

    End Sub

    Private Sub txtAddress_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAddress.Validating
        ' Preveri_Min_Max is called with bounds 1 and 247; when it returns False a beep sounds,
        ' and cancelling validation keeps focus in the address box until a valid value is entered.
        If Not Preveri_Min_Max(txtAddress.Text, 1, 247, 0, "") Then Beep(500, 200) : e.Cancel = True
    End Sub
End Class
