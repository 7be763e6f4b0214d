''' <summary>
''' Runs each online session with a meter over the shared connection MyComm. RefreshCommunication
''' opens the port, reads the device type, stores the port settings for the active device, then
''' dispatches by key to measurements, settings read or download, the interactive view or memory
''' operations, and closes the port again. A settings download is staged. Download_GetChanges
''' compares the edited settings with a fresh device read, giving each setting a DownloadOrder (1, 2
''' or 3) and building a warning bitmask. Download_ShowMsgBox and CheckPassword then gate the write,
''' and DownloadSettings writes group 1, then group 2, saves command register 1 and applies group-3
''' port changes through Download_SpremeniComm. The explorer helpers search the network, assign IP
''' settings and download network settings, and they use the same open-then-Off_Stop pattern.
''' </summary>
Module Komunikacija
    Public LastPasswordTime As Date
    Public Password As String
    ''' <summary>
    ''' Single connection shared by every routine in this module; routines that open it with
    ''' On_Start call Off_Stop on their normal and error exits.
    ''' </summary>
    Public MyComm As New clsCommunication
    ''' <summary>
    ''' Port collection; Selected is the key of the active port entry ("IP", "FLAG" and "LPR" are
    ''' tested here), and DeviceAddress holds the device address that Download_SpremeniComm updates.
    ''' </summary>
    Public MyComms As New CommPortColl
    ''' <summary>
    ''' Cleared by StartMeasurements whenever it closes the port itself (unsupported type,
    ''' simulation or error).
    ''' </summary>
    Public Komuniciram As Boolean

#Region "Menu Communication"
    ''' <summary>
    ''' Key chooses the action after the device type has been read; RefreshFavorites refreshes the
    ''' favourites combo on a successful read; SerNo is used only by "CheckAddress" and the three
    ''' download keys.
    ''' </summary>
    Sub RefreshCommunication(Key As String, RefreshFavorites As Boolean, Optional SerNo As String = "")
        Dim SoftV_Str As String = ""
        Dim ComObjClone As CommPortobjClone
        Dim ResultIP As String
        Dim SnmbReadResult As String

        MDIForm1.lblDevice.Text = "" 'prevent clicking on online device info
        MDIForm1.lblDevice.Image = Nothing ' remove image from online device info
        ' If the port cannot be opened the routine leaves with the device label already cleared
        ' and the cursor unchanged.
        If MyComm.On_Start = False Then Exit Sub
        MDIForm1.Cursor = Cursors.AppStarting

        'ReadAddress
        Select Case Key
            Case "CheckAddress"
                ' Reads one register at 40202 from the device with this serial number; an empty
                ' reply leaves txtAddress as it was.
                SnmbReadResult = SNMBread(SerNo, 40202, 1)
                If SnmbReadResult <> "" Then
                    ' The decoded address goes into txtAddress, which ReadType uses below, so the
                    ' type read that follows is sent to the address just learned.
                    MDIForm1.txtAddress.Text = DecodeT1(SnmbReadResult)

                    ' The search result is updated first, and the property grid then gets a new
                    ' objPropertiesIP built from it, so the grid shows the new Modbus address.
                    MyExplorer.SearchResults(SerNo).SetModbusAddress(MDIForm1.txtAddress.Text)
                    'Update search in explorer
                    frmNaprave.PropertyGrid.SelectedObject = New objPropertiesIP(MyExplorer.SearchResults(SerNo).Type, _
                                                                             MyExplorer.SearchResults(SerNo).SerNo, _
                                                                             MyExplorer.SearchResults(SerNo).SoftVer, _
                                                                             MyExplorer.SearchResults(SerNo).IpAddress, _
                                                                             MyExplorer.SearchResults(SerNo).DHCP, _
                                                                             MyExplorer.SearchResults(SerNo).IpPort, _
                                                                             MyExplorer.SearchResults(SerNo).MAC, _
                                                                             MyExplorer.SearchResults(SerNo).Modbus)
                End If
        End Select

        ' ReadType returns either the device type or a string starting with "Err_"; SoftV_Str is
        ' passed on to every handler below.
        ResultIP = MyComm.ReadType(MDIForm1.txtAddress.Text, SoftV_Str)
        ' On a read error the port is closed and adding a favourite is disabled, and the routine
        ' exits before the active device record is touched.
        If ResultIP Like "Err_*" Then
            MyComm.Off_Stop()
            frmNaprave.cmdFavouritesAdd.Enabled = False
            MDIForm1.Cursor = Cursors.Default
            Exit Sub
        Else
            If RefreshFavorites = True Then MyComms.FavoritesRefresh(MDIForm1.cmbFavorites)
            frmNaprave.cmdFavouritesAdd.Enabled = True
        End If

        MyDevices.ActiveDeviceOnComm.Type = ResultIP
        MyDevices.ActiveDeviceOnComm.SerNo = MyComm.SerNo

        'CommPortSettings
        ComObjClone = New CommPortobjClone
        ' The active device keeps the selected port's settings through CommPortobjClone, and its
        ' DeviceAddress is then set from MyComms.DeviceAddress.
        MyDevices.ActiveDeviceOnComm.CommPort = ComObjClone.Clone(MyComms.ComObj.Item(MyComms.Selected))
        MyDevices.ActiveDeviceOnComm.CommPort.DeviceAddress = MyComms.DeviceAddress

        Select Case Key
            Case "RefreshButton"
                ' The refresh button acts on whichever child window is active: the settings window
                ' asks before reading, the measurements window restarts measurements, and any
                ' other window only gets the cleanup below.
                If MDIForm1.ActiveMdiChild.Name = "frmNastavitve" Then
                    If MsgReadSettings(ResultIP) = MsgBoxResult.Yes Then ReadSettings(ResultIP, SoftV_Str, MyComm.SerNo)
                End If
                If MDIForm1.ActiveMdiChild.Name = "frmMeritve" Then StartMeasurements(ResultIP, MyComm.SerNo, SoftV_Str, False)
            Case "ReadSettings"
                frmNastavitve.Activate()
                ReadSettings(ResultIP, SoftV_Str, MyComm.SerNo)
            Case "DownloadSettings"
                ' The two Boolean arguments of DownloadSettings are changes-only and group-only;
                ' this key passes both False, so every setting that differs from the device is
                ' written.
                DownloadSettings(ResultIP, SoftV_Str, False, False, SerNo)

            Case "DownloadSettingsChanges"
                DownloadSettings(ResultIP, SoftV_Str, True, False, SerNo)
            Case "DownloadSettingsGroup"
                DownloadSettings(ResultIP, SoftV_Str, False, True, SerNo)
            Case "Interactiv"
                InteractivShow(ResultIP, MyComm.SerNo, SoftV_Str)
            Case "MemoryInfo"
                ' The key is passed through so MemoryInfo opens the memory dialog on the matching
                ' tab (it becomes MyFlash.SelectedTab).
                MemoryInfo(ResultIP, SoftV_Str, MyComm.SerNo, Key)
            Case "ReadMemory"
                MemoryInfo(ResultIP, SoftV_Str, MyComm.SerNo, Key)
            Case "ReadMemoryFlash"
                MemoryReadFlash(ResultIP, SoftV_Str, MyComm.SerNo)
            Case "EraseMemory"
                EraseMemory(ResultIP)
        End Select

        ' Every key that gets past the type read ends here: the port is closed, the main form is
        ' re-enabled and the cursor and toolbar are restored.
        MyComm.Off_Stop()
        MDIForm1.Enabled = True
        MDIForm1.Cursor = Cursors.Default
        ZakleniToolbarMDI()
    End Sub


    ''' <summary>
    ''' Returns "" when Index is 0 or when the selected port is "LPR" or "FLAG". Otherwise each
    ''' register takes two characters of the item text, counted from the item's Min address. For
    ''' example, Min 30000, Address 30002 and NumOfReg 2 take 4 characters starting at character 5,
    ''' and that slice is passed through Ascii2Hex.
    ''' </summary>
    Function GetRegFromArray(ReadNiz As objReadNiz, Index As Short, Address As String, NumOfReg As Short) As String
        Dim Value As String
        Dim AsciiValue As String
        Value = ""
        AsciiValue = ""
        If Index = 0 Then Return ""
        Select Case MyComms.Selected
            Case "LPR"
            Case "FLAG"
            Case Else
                Value = Mid$(ReadNiz.Items(Index).Text, 2 * (Address - ReadNiz.Items(Index).Min) + 1, 2 * NumOfReg)
                AsciiValue = Ascii2Hex(Value)
        End Select
        Return (AsciiValue)
    End Function

#End Region

#Region "Meritve"
    Sub StartMeasurements(TypeOM As String, SerNo As String, SoftVer_Str As String, Simulation As Boolean)
        On Error GoTo Err_Handler
        ' An empty TableMeas or "Inter" means the type has no measurement table, so the port is
        ' closed and the type is reported as unsupported.
        If MySMA.Devices(TypeOM).TableMeas = "" Or MySMA.Devices(TypeOM).TableMeas = "Inter" Then
            MyComm.Off_Stop()
            Komuniciram = False
            msgNotSuported(TypeOM)
            Exit Sub
        End If

        frmMeritve.ToolStrip2.Visible = False
        frmMeritve.PictureBox1.Visible = False
        frmMeritve.ToolBar.Visible = True
        frmMeritve.TabControlMeas.Dock = DockStyle.Fill

        'clear tabpages if on-line device is not the same as last measurement tabs type
        If MyMeasurements.LastTypeOM <> TypeOM Then
            frmMeritve.TabControlMeas.TabPages.Clear()
        End If

        ' Lets the form repaint the layout changes before MyMeasurements.Refresh, which may take a
        ' while.
        Application.DoEvents()
        MyMeasurements.Refresh(TypeOM, SerNo, SoftVer_Str, Simulation)
        ' In simulation the port is closed at once and the label shows the simulation text; an
        ' online device gets type and serial number instead.
        If Simulation = True Then
            frmMeritve.lblMeasInfo.Text = TypeOM & " - " & ResLang.GetString("Res10_MDI_3_21")
            MyComm.Off_Stop()
            Komuniciram = False
        Else
            frmMeritve.lblMeasInfo.Text = TypeOM & ", " & ResLang.GetString("Res13_frmDevices_04") & " " & SerNo
        End If
        frmMeritve.TabControlMeas.Visible = True
        ' The online timer is started only after the tabs are built and visible.
        frmMeritve.TimerOnLine.Enabled = True
        ZakleniToolbarMDI()

        Exit Sub
' Any error closes the port, clears Komuniciram and reports Err details; the measurement view
' stays as far as it got.
Err_Handler:
        MyComm.Off_Stop()
        Komuniciram = False
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub
#End Region

#Region "Nastavitve"
    'Read Settings
    Function ReadSettings(TypeOM As String, SoftVer_Str As String, SerNo As String) As Boolean
        ' Reads every setting from the device into MySettings and shows them in the settings
        ' window. It returns True on success and False when the user keeps unsaved edits; after an
        ' error it also returns False, because the handler falls off the end of the function.
        On Error GoTo Err_Handler
        Dim LbL As String
        If MySettings.Changes Then
            ' Answering No keeps the unsaved edits and reads nothing.
            If MsgSettingsNotSaved(frmNastavitve.lblSettInfo.Text) = MsgBoxResult.No Then Return False
        End If
        ' The grid, edit controls and tree are cleared before the read, so a failed read leaves an
        ' empty view and not stale values.
        frmNastavitve.InfoHide()
        frmNastavitve.Grid1.Rows.Clear()
        frmNastavitve.HideEditControls()
        frmNastavitve.Tree1.Nodes.Clear()
        Application.DoEvents()

        MDIForm1.Cursor = Cursors.WaitCursor

        ' Reads the "All" group for this type, software version and serial number into the shared
        ' MySettings.
        MySettings.ReadSettings(TypeOM, "All", True, True, True, SoftVer_Str, SerNo)

        ' The caption uses MyComm.SerNo and the current time, so it shows when the values were
        ' taken from the device.
        LbL = TypeOM & ", " & ResLang.GetString("Res13_frmDevices_04") & " " & MyComm.SerNo & ", " & _
            ResLang.GetString("Res12_Time_50") & " " & Format(Now, "Long Time")
        frmNastavitve.ShowSettings(LbL)


        ZakleniToolbarMDI()
        MdiStatusBar_Hide()
        Return True
Err_Handler:
        ' The caption is cleared so the window does not claim a successful read.
        frmNastavitve.lblSettInfo.Text = ""
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
        MdiStatusBar_Hide()
    End Function
    ''' <summary>
    ''' Writes the edited settings to the device and returns True only when the writes ran to the
    ''' end. Every check comes before the first write: matching type, at least one change, warning
    ''' prompts, password and a second type read. Writes then go in DownloadOrder sequence 1, 2, 3
    ''' with command-register saves between them. SamoSpremembe limits the download to edited
    ''' settings and DownloadGroup limits it to the nodes in MySettings.NodesToDownload.
    ''' </summary>
    Function DownloadSettings(TypeOM As String, SoftVer_Str As String, SamoSpremembe As Boolean, DownloadGroup As Boolean, SerNo As String) As Boolean
        On Error GoTo Err_Handler
        Dim TrueIfEthernet As Boolean
        Dim IoAdreses As Boolean
        Dim DownloadCount As Integer
        Dim WaitCommCard As Boolean
        Dim ComReset As Boolean
        Dim CommCardExist As Boolean
        Dim PwdLevel As Byte
        Dim IsOnSubNet As Boolean
        Dim SpremembeOrStart As Short

        TrueIfEthernet = False
        IoAdreses = False
        DownloadCount = 0
        WaitCommCard = False
        ComReset = False
        PwdLevel = 0
        CommCardExist = False
        IsOnSubNet = False

        'Test Type
        If MySettings.Info.DeviceTypeOM <> TypeOM Then
            ' Settings loaded for one device type are never written to a device of another type.
            MsgDownload_RazlicniTipi(MySettings.Info.DeviceTypeOM, TypeOM)
            Return False
        End If

        'Get Changes
        SpremembeOrStart = Download_GetChanges(TypeOM, SoftVer_Str, SamoSpremembe, DownloadGroup, PwdLevel, DownloadCount, IsOnSubNet, SerNo)
        ' SpremembeOrStart is the register count from Download_GetChanges; zero means no setting
        ' was marked for group 1, so nothing is written.
        If SpremembeOrStart = 0 Then
            MsgDownload_NiSprememb()
            Return False
        End If

        'test qwery und warnmessages
        If Download_ShowMsgBox(TypeOM, DownloadCount) = False Then Return False

        'Check Password
        If CheckPassword(TypeOM, PwdLevel, "Settings") = False Then Return False

        ' The type is read again after the dialogs, so if a different device answers at this point
        ' the download stops before any write.
        TypeOM = MyComm.ReadType(MDIForm1.txtAddress.Text, SoftVer_Str)
        If MySettings.Info.DeviceTypeOM <> TypeOM Then
            MsgDownload_RazlicniTipi(MySettings.Info.DeviceTypeOM, TypeOM)
            Return False
        End If

        'Start Downloading
        frmStatusDownload.Show()
        frmStatusDownload.Ini()
        ' The bar maximum is the register count plus one; the extra step is the final BarIncrement
        ' after all writes.
        frmStatusDownload.Bar1.Maximum = SpremembeOrStart + 1
        Application.DoEvents()

        MDIForm1.Cursor = Cursors.WaitCursor
        ' The main window stays locked while writing; both the normal path and the error handler
        ' unlock it again.
        ZakleniMDI(False)


        'Output
        Dim SettingWriteKey As Boolean = False
        ' SettingWriteKey records that a group 1 or 2 setting was written, which triggers the save
        ' of command register 1; setPass1 and setPass2 hold whether each password text reads
        ' "****".
        Dim setPass1 As Boolean = False
        Dim setPass2 As Boolean = False

        ' Group 1 holds the settings whose values differ from the device. The R_* and Bit_*
        ' handling at the end of this loop runs for every setting, whatever its group.
        For Each SettingItem As KeyValuePair(Of String, objSetting) In MySettings.Settings
            'group 1
            If SettingItem.Value.DownloadOrder = 1 Then
                If SettingItem.Key = "S_DateTime" Then
                    ' When register 4 of the date/time setting holds FFFF, Code_DateTime fills the
                    ' setting from the PC clock (Now) just before the write.
                    If SettingItem.Value.Reg(4).New_ValueHex = "FFFF" Then
                        Code_DateTime(MySettings, SettingItem.Key, Now, False, False)
                    End If
                End If

                ' DownloadSetting performs the write for this setting.
                SettingItem.Value.DownloadSetting()
                If SettingItem.Key = "S_DateTime" Then
                    SettingItem.Value.ValueHex = "0000000000000000" 'prevent writing to register 0 (command register) - cause of nasty behavior
                    SettingItem.Value.GetText(SettingItem.Key, MySettings) 'prevent to show hex value in info field for that setting (0000000000000000)
                End If

                ' The level follows the two "****" flags: both set gives 0, only P_Pass2 set gives
                ' 1, anything else gives 2. For example, a new P_Pass1 with P_Pass2 shown as
                ' "****" gives level 1. The flags are declared outside the loop, so once either
                ' password key is reached both texts are checked.
                If SettingItem.Key = "P_Pass1" Or SettingItem.Key = "P_Pass2" Then
                    If MySettings.Settings.Item("P_Pass1").Text = "****" Then setPass1 = True
                    If MySettings.Settings.Item("P_Pass2").Text = "****" Then setPass2 = True

                    MySettings.Info.PasswordLevel = 2
                    If setPass1 = True And setPass2 = True Then MySettings.Info.PasswordLevel = 0
                    If setPass1 = False And setPass2 = True Then MySettings.Info.PasswordLevel = 1

                    ' After writing, the password register's New_ValueHex is emptied and Equalize
                    ' is called on it.
                    SettingItem.Value.Reg(1).New_ValueHex = ""
                    SettingItem.Value.Reg(1).Equalize()
                End If

                ' These keys and download type 18 set WaitCommCard, type 8 sets CommCardExist, and
                ' type 9 with a new value of 1 sets ComReset; the command-4 saves after the loops
                ' depend on these flags.
                If SettingItem.Key = "K_Adr_Mod" Or SettingItem.Key = "S_Desc1" Or _
                    SettingItem.Key = "S_Desc5" Then WaitCommCard = True
                If SettingItem.Value.DownloadType = 8 Then CommCardExist = True

                If SettingItem.Value.DownloadType = 9 Then
                    If SettingItem.Value.Reg(1).New_ValueDec = 1 Then
                        ' IoAdreses triggers the USB replug tooltip at the end of a successful
                        ' download.
                        ComReset = True
                        If MyComm.IsUSB = True Then IoAdreses = True 'prevent usb cable extract
                    End If
                End If
                If SettingItem.Value.DownloadType = 18 Then WaitCommCard = True
                'ResetMe (EV1000 MT7x0, MC7x0, MT5x0, MC5x0...) is done with register Reset and Valuedec = 0
                If SettingItem.Value.Action2 = "ResetMe" Then
                    SettingItem.Value.Reg(1).New_ValueDec = 0
                    SettingItem.Value.Reg(1).Actual_ValueDec = 0
                End If

                ' Any setting written in group 1 makes command register 1 be saved after group 2.
                SettingWriteKey = True
            End If
            'use registers with wildcard R_... for reset. Prevent writing to reset flags. R_ resets are simulated only.
            If SettingItem.Key Like "R_*" Then
                SettingItem.Value.Reg(1).New_ValueDec = 0 'prevent writing to reset flags. R_ resets are simulated in controls only
                SettingItem.Value.Reg(1).Equalize()
                SettingItem.Value.GetText(SettingItem.Key, MySettings)
            End If
            ' Settings decoded as Bit_* have register 1 equalized and their text rebuilt on every
            ' download, whether or not they were written.
            If SettingItem.Value.DecodeReg Like "Bit_*" Then
                SettingItem.Value.Reg(1).Equalize()
                SettingItem.Value.GetText(SettingItem.Key, MySettings)
            End If
        Next

        'group 2
        For Each SettingItem As KeyValuePair(Of String, objSetting) In MySettings.Settings
            ' Group 2 holds the status-flag settings that Download_GetChanges marked after
            ' clearing their event bits; they are written after the group 1 values.
            If SettingItem.Value.DownloadOrder = 2 Then
                SettingItem.Value.DownloadSetting()
                SettingWriteKey = True
            End If
        Next

        ' Command register 1 is saved after groups 1 and 2 and before any port change in group 3,
        ' which alters the link itself.
        If SettingWriteKey Then MyComm.SaveCommandRegister(TypeOM, 1)

        'group 3
        For Each SettingItem As KeyValuePair(Of String, objSetting) In MySettings.Settings
            ' Group 3 is the communication setting of the port in use; Download_SpremeniComm
            ' reopens the local port after each write, so it runs after all other writes.
            If SettingItem.Value.DownloadOrder = 3 Then Download_SpremeniComm(TypeOM, SettingItem.Value)
        Next

        'Storm card reset
        If CommCardExist = True Then
            ' Command 4 is sent here, and TrueIfEthernet is set so the checks below do not send it
            ' again; clearing WaitCommCard skips the COM1 check.
            MyComm.SaveCommandRegister(TypeOM, 4)
            TrueIfEthernet = True
            WaitCommCard = False

            'Update collection with new settings
            If MyComms.Selected = "IP" And IsOnSubNet Then
                MyComms.ComObj.Item("IP").IP_Address = MySettings.Settings("K_Adr_IP").Text
                MyComms.ComObj.Item("IP").IP_Port = MySettings.Settings("K_Port_IP").Text
                CommPrenosMDI()
            End If
        End If
        If WaitCommCard = True Then
            ' A pending comm-card wait sends command 4 only when the IO types list Ethernet on
            ' COM1.
            If MySettings.IO_Types.ContainsEthernet("COM1") Then
                MyComm.SaveCommandRegister(TypeOM, 4)
                TrueIfEthernet = True
            End If
        End If
        ' A comm reset sends command 4 only if none was sent above; with both CommCardExist and
        ' ComReset set, command 4 goes out once.
        If ComReset = True And TrueIfEthernet = False Then
            MyComm.SaveCommandRegister(TypeOM, 4)
        End If
        ZakleniMDI(True)
        frmNastavitve.SettingGridRefresh()
        ' The last bar step completes the progress, then the status form is hidden and shown again
        ' as a modal dialog, so the user closes it before anything else happens.
        frmStatusDownload.BarIncrement(1, 0, "", "", True, 99)
        frmStatusDownload.Hide()
        frmStatusDownload.ShowDialog()

        ' A group download leaves the caption and SourceIsMeter unchanged.
        If DownloadGroup = False Then
            frmNastavitve.lblSettInfo.Text = TypeOM & ", " & ResLang.GetString("Res13_frmDevices_04") & " " & MyComm.SerNo & ", " & _
                                                     ResLang.GetString("Res12_Time_50") & " " & Format(Now, "Long Time")
            MySettings.Info.SourceIsMeter = True
        End If
        ' Shown only after a type-9 reset over USB.
        If IoAdreses = True Then MDIForm1.ShowToolTip(ResLang.GetString("Res99_99_Err_CommUsbReplug"), TypeOM, _
                     MDIForm1.lblDevice.Bounds.Left + 40, MDIForm1.ToolGeneral.Top + 25, 5000, False)
        Return True

Err_Handler:
        ' On error the window is unlocked and the grid refreshed, the error is written to the
        ' status form and its close button enabled, and the function returns False.
        ZakleniMDI(True)
        frmNastavitve.SettingGridRefresh()
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
        frmStatusDownload.BarIncrement(0, 0, "", Err.Number & " " & Err.Description, False, 100)
        frmStatusDownload.CloseButton.Enabled = True
        Return False
    End Function
    ''' <summary>
    ''' Returns the number of registers to write. Through ByRef it also returns the highest password
    ''' level among marked settings (PwdLevel), the warning bitmask read by Download_ShowMsgBox (the
    ''' MsgBox parameter) and whether a new IP address is on the current subnet. The first pass
    ''' marks DownloadOrder, and the second pass counts registers and builds the warnings.
    ''' </summary>
    Function Download_GetChanges(TypeOM As String, SoftVer_Str As String, SamoSpremembe As Boolean, DownloadGroup As Boolean, ByRef PwdLevel As Byte, ByRef MsgBox As Integer, ByRef IsOnSubNet As Boolean, SerNo As String) As Short
        Dim ChangesCount As Short
        Dim LastSett As New ObjMainSettings
        Dim SubMask As String
        Dim IpAdress As String
        ChangesCount = 0

        ' On a "FLAG" port the device is not read and changes-only mode is forced, so any changed
        ' setting gets group 1 without comparing against the device.
        If MyComms.Selected = "FLAG" Then
            SamoSpremembe = True
        Else
            ' LastSett receives a fresh read of the device, and every comparison below is made
            ' against it.
            LastSett.ReadSettings(TypeOM, "All", False, False, True, SoftVer_Str, SerNo)
        End If

        'Compare changes
        Dim Key As String
        Dim BitNo As Byte
        For Each SetPair As KeyValuePair(Of String, objSetting) In MySettings.Settings
            ' Each order is reset first, so marks from an earlier download cannot carry over.
            SetPair.Value.DownloadOrder = 0
            If SetPair.Value.Download = True And SetPair.Value.DownloadType > 0 Then
                If SetPair.Value.Action2 = "ResetMe" Then
                    SetPair.Value.Reg(1).New_ValueDec = 0
                    SetPair.Value.Reg(1).Actual_ValueDec = 0
                End If
                ' Changes-only mode needs IsChanged plus a hex value that differs from the device.
                ' Full mode needs only the differing hex value, and group mode also needs the
                ' setting's group to be in NodesToDownload. For example, "0005" against the
                ' device's "0003" gives group 1, and equal values give 0.
                If SamoSpremembe = True Then
                    If SetPair.Value.IsChanged = True Then
                        If MyComms.Selected = "FLAG" Then SetPair.Value.DownloadOrder = 1
                        If LastSett.Settings.ContainsKey(SetPair.Key) Then
                            If SetPair.Value.ValueHex <> LastSett.Settings.Item(SetPair.Key).ValueHex Then
                                SetPair.Value.DownloadOrder = 1
                            End If
                        End If
                    End If
                Else
                    If LastSett.Settings.ContainsKey(SetPair.Key) Then
                        If DownloadGroup Then
                            If MySettings.NodesToDownload.Contains(SetPair.Value.Group) Then
                                If SetPair.Value.ValueHex <> LastSett.Settings.Item(SetPair.Key).ValueHex Then
                                    SetPair.Value.DownloadOrder = 1
                                End If
                            End If
                        Else
                            If SetPair.Value.ValueHex <> LastSett.Settings.Item(SetPair.Key).ValueHex Then
                                SetPair.Value.DownloadOrder = 1
                            End If
                        End If
                    End If
                End If

                'Event resets
                If SetPair.Value.Action2 Like "Rec_SD_Stop*" Then
                    If SetPair.Value.DownloadOrder = 1 Then
                        Key = SetPair.Value.Action2
                        BitNo = SetPair.Value.Action2_Flag
                        'flag
                        Dim FlagAddress As String
                        FlagAddress = "Rec_SD_Stat" & Right(SetPair.Value.Action2, 1)

                        'download
                        If MySettings.Settings.ContainsKey(Key) Then
                            Dim RegObj = MySettings.Settings.Item(Key).Reg(1)
                            Dim Value As Long = RegObj.New_ValueDec
                            VkljuciBit(Value, BitNo, 1)
                            RegObj.New_ValueDec = Value
                            MySettings.Settings.Item(Key).DownloadOrder = 1
                        End If

                        'reset flag
                        If MySettings.Settings.ContainsKey(FlagAddress) Then
                            Dim RegObj = MySettings.Settings.Item(FlagAddress).Reg(1)
                            Dim Value As Long = RegObj.Actual_ValueDec
                            VkljuciBit(Value, BitNo, 0)
                            RegObj.Actual_ValueDec = Value
                            If MySettings.Settings.Item(FlagAddress).IsChanged Then
                                MySettings.Settings.Item(FlagAddress).DownloadOrder = 2
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' The second pass sees every mark from the first, including settings marked through
        ' another setting's Action2.
        For Each SetPair As KeyValuePair(Of String, objSetting) In MySettings.Settings
            If SetPair.Value.DownloadOrder = 1 Then
                ' The count is in registers, not settings: one group-1 setting with NumOfReg 4
                ' adds 4.
                ChangesCount += SetPair.Value.NumOfReg
                If SetPair.Value.PasswordLevel > PwdLevel Then PwdLevel = SetPair.Value.PasswordLevel
                If SetPair.Value.MsgBox > 0 Then
                    ' A MsgBox value of 2 on a device with Memory 2, where the new value sets an
                    ' energy-counter reset bit, raises bit 3 instead of bit 2; any other MsgBox
                    ' value raises the bit with its own number.
                    If SetPair.Value.MsgBox = 2 And MySMA.Devices(TypeOM).Memory = 2 And _
                        IsBitEnergyCounter(SetPair.Key, SetPair.Value.Reg(1).New_ValueHex) = True Then
                        VkljuciBit(MsgBox, 3, 1)
                    Else
                        VkljuciBit(MsgBox, SetPair.Value.MsgBox, 1)
                    End If
                End If
                ' A type-128 setting for the port that the device is using moves to group 3 and
                ' adds one more step for its verify. Its NumOfReg was already counted, so NumOfReg
                ' 5 adds 6 in total.
                If SetPair.Value.DownloadType = 128 Then
                    If SetPair.Value.Action2_Flag = LastSett.Info.ActiveComPort Then
                        SetPair.Value.DownloadOrder = 3
                        ChangesCount += 1
                    End If
                End If
                ' The new IP address is checked against the device's current subnet mask; the DHCP
                ' text is treated as 0.0.0.0. An address off the subnet raises bit 6, and DHCP
                ' always leaves IsOnSubNet False, so DownloadSettings does not rewrite the IP
                ' entry.
                If SetPair.Key = "K_Adr_IP" AndAlso LastSett.Settings.ContainsKey("K_Sub_Mask") Then
                    SubMask = LastSett.Settings.Item("K_Sub_Mask").Text
                    IpAdress = SetPair.Value.Text
                    If IpAdress = ResLang.GetString("Res31_Comm_DHCP") Then IpAdress = "0.0.0.0"
                    IsOnSubNet = IsIpAddressOnSubnet1(IpAdress, SubMask)
                    If IsOnSubNet = False Then VkljuciBit(MsgBox, 6, 1)
                    If IpAdress = "0.0.0.0" Then IsOnSubNet = False
                End If
            End If
        Next

        'Check for changes in IO_Types
        If DownloadGroup = False Then
            ' Any difference in IO types raises bit 4, which makes Download_ShowMsgBox abort; a
            ' group download skips this check. Every key in the device's IO_Types is looked up in
            ' MySettings.IO_Types.
            For Each ComboPair As KeyValuePair(Of String, ComboItem) In LastSett.IO_Types.Items
                If ComboPair.Value.Text <> MySettings.IO_Types.Items(ComboPair.Key).Text Then
                    VkljuciBit(MsgBox, 4, 1)
                End If
            Next
        End If

        Return ChangesCount
    End Function
    ''' <summary>
    ''' Returns True as soon as Decode_Bit reports a nonzero value at any index in the key's range:
    ''' 0 to 7 for R_Reset and 4 to 7 for R_Reset1. Any other key returns False.
    ''' </summary>
    Function IsBitEnergyCounter(SettingKey As String, ValueHex As String) As Boolean
        Dim Index As Integer
        Select Case SettingKey
            Case "R_Reset"
                'save, mainCounter
                For Index = 0 To 7
                    If Decode_Bit(ValueHex, Index, Index) = 0 Then
                    Else
                        Return True
                    End If
                Next
            Case "R_Reset1"
                'save, Counter2
                For Index = 4 To 7
                    If Decode_Bit(ValueHex, Index, Index) = 0 Then
                    Else
                        Return True
                    End If
                Next
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Reads the mask built by Download_GetChanges. Bit 4 aborts without asking. Bit 1 warns only
    ''' on devices with memory. Bits 2 and 3 share one prompt, with bit 3 selecting its variant. Bit
    ''' 5 gets its own prompt, and bit 6 the subnet prompt. Any refused prompt cancels the download.
    ''' </summary>
    Function Download_ShowMsgBox(TypeOM As String, MsgBox As Integer) As Boolean
        ' The mask is converted to a hex string for Decode_Bit; for example, bits 1 and 6 give 66,
        ' which becomes "42".
        If Decode_Bit(Hex(MsgBox), 4, 4) <> 0 Then
            MsgDownload_NapacniIzhodi()
            Return False
        End If
        ' In the And, True converts to -1, so the bit value survives only when the device has
        ' memory (Memory > 0).
        If (Decode_Bit(Hex(MsgBox), 1, 1) And (MySMA.Devices(TypeOM).Memory > 0)) <> 0 Then
            If MsgDownload(1, False) = False Then Return False
        End If
        ' The range 2 to 3 is nonzero if either bit is set, and the bit-3 value passed in selects
        ' the prompt's variant.
        If Decode_Bit(Hex(MsgBox), 2, 3) <> 0 Then
            If MsgDownload(2, Decode_Bit(Hex(MsgBox), 3, 3)) = False Then Return False
        End If
        If Decode_Bit(Hex(MsgBox), 5, 5) <> 0 Then
            If MsgDownload(3, False) = False Then Return False
        End If
        If Decode_Bit(Hex(MsgBox), 6, 6) <> 0 Then
            If MsgSubnetMask() = False Then Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Applies one group-3 communication setting. It writes the device address first, then the port
    ''' parameters. After each write it reopens the local port with the new parameters, and the
    ''' write counts as successful if any register read then answers. Registers are equalized only
    ''' after that check, and command register 1 is saved at the end.
    ''' </summary>
    Sub Download_SpremeniComm(TypeOM As String, SettObject As objSetting)
        Dim Regi As Byte
        Regi = 1
        ' For "Comm1" the address is in register 2; otherwise it is in register 1.
        If SettObject.DecodeText = "Comm1" Then Regi = 2

        ' A new address is written only when it differs from the one in use. A write result of 0
        ' means success, and then MyComms and txtAddress take the new address, so the reads that
        ' follow go to it.
        If SettObject.Reg(Regi).New_ValueDec <> MyComms.DeviceAddress Then
            Dim result = MyComm.WriteReg(SettObject.Address + Regi - 1, SettObject.Reg(Regi).New_Value)
            frmStatusDownload.BarIncrement(1, result, SettObject.Address + Regi - 1, SettObject.Reg(Regi).New_ValueHex, False, 0)
            If result = 0 Then
                SettObject.Reg(Regi).Equalize()
                MyComms.DeviceAddress = SettObject.Reg(Regi).New_ValueDec 'update communication array
                MDIForm1.txtAddress.Text = MyComms.DeviceAddress
            End If
        End If

        Dim Baud_New, stopb_New, parity_New As String
        Dim NumStopBits As String
        Dim Index As Byte
        Dim Comm7_Baud1 As String
        Dim Comm7_Baud2 As String
        Dim Comm7_stopbits1 As String
        Dim Comm7_stopbits2 As String
        Dim Index_new As Byte
        Dim Index_stopbits_new As Byte
        Dim index_parity_new As Byte

        'set Comm1_Baud. Change communication settings only if new communication is successfull
        Select Case SettObject.DecodeText
            Case "Comm1"
                ' The Comm1 register is bit-packed: bits 0-2 give the baud index, bit 3 the
                ' stop-bit index, and bits 4-5 the parity. Parity is 0 when bit 5 is clear,
                ' otherwise 2 minus bit 4, so bits 5 and 4 both set give 1, and bit 5 alone gives
                ' 2.
                Baud_New = MySMA.ComboSettings("cbx_ComBaud").Item(Decode_Bit(SettObject.Reg(1).New_ValueHex, 0, 2)).Text
                stopb_New = MySMA.ComboSettings("cbx_ComStopB").Item(Decode_Bit(SettObject.Reg(1).New_ValueHex, 3, 3)).Text
                NumStopBits = MySMA.ComboSettings("cbx_ComStopB").Item(Decode_Bit(SettObject.Reg(1).Actual_ValueHex, 3, 3)).Text

                parity_New = Decode_Bit(SettObject.Reg(1).New_ValueHex, 5, 5)
                If parity_New > 0 Then parity_New = 2 - Decode_Bit(SettObject.Reg(1).New_ValueHex, 4, 4)
                If Not (Baud_New = MyComm.MSComm.BaudRate) Or Not (stopb_New = NumStopBits) Or _
                  Not (parity_New = MyComm.MSComm.Parity) Then

                    ' Index holds the write result, but the port is reopened with the new baud,
                    ' stop bits and parity, and any non-empty read at the setting address sets
                    ' Index to 0. A write whose reply was lost at the old settings therefore still
                    ' counts when the device answers at the new ones.
                    Index = MyComm.WriteReg(SettObject.Address, SettObject.Reg(1).New_Value)
                    'Change communication settings
                    MyComm.Off_Stop()
                    MyComms.ComObj(MyComms.Selected).Speed = MyComms.Speeds(Baud_New)
                    MyComms.ComObj(MyComms.Selected).StopBit = MyComms.StopBits(stopb_New)
                    MyComms.ComObj(MyComms.Selected).Parity = MyComms.Paritys(parity_New)

                    MyComm.On_Start()
                    If MyComm.ReadReg(SettObject.Address) <> "" Then Index = 0
                    frmStatusDownload.BarIncrement(1, Index, Val(SettObject.Address), SettObject.Reg(1).New_ValueHex, False, 0)
                    If Index = 0 Then SettObject.Reg(1).Equalize()
                End If
            Case "Comm7"
                ' Comm7 keeps baud, stop bits and parity in registers 2, 3 and 4. Comm7_Baud1 and
                ' Comm7_stopbits2 are the new values, and Comm7_Baud2 and Comm7_stopbits1 are the
                ' values on the device.
                Comm7_Baud1 = MySMA.ComboSettings("cbx_ComBaud").Item(SettObject.Reg(2).New_ValueDec).Text
                Comm7_Baud2 = MySMA.ComboSettings("cbx_ComBaud").Item(SettObject.Reg(2).Actual_ValueDec).Text


                Comm7_stopbits1 = MySMA.ComboSettings("cbx_ComStopB").Item(SettObject.Reg(3).Actual_ValueDec).Text
                Comm7_stopbits2 = MySMA.ComboSettings("cbx_ComStopB").Item(SettObject.Reg(3).New_ValueDec).Text

                'baud
                If Comm7_Baud1 <> Comm7_Baud2 Then
                    ' Each changed field is written to Address+1, +2 or +3 and the port is
                    ' reopened with it. The verify result is added to Index, so one failed check
                    ' out of three keeps all registers unequalized.
                    Index_new = MyComm.WriteReg(SettObject.Address + 1, SettObject.Reg(2).New_Value)
                    MyComm.Off_Stop()
                    MyComms.ComObj(MyComms.Selected).Speed = MyComms.Speeds(Comm7_Baud1)
                    MyComm.On_Start()
                    If MyComm.ReadReg(SettObject.Address) <> "" Then Index_new = 0
                    frmStatusDownload.BarIncrement(1, Index_new, Val(SettObject.Address + 1), SettObject.Reg(2).New_ValueHex, False, 0)
                    Index = Index + Index_new
                End If


                'stop bits
                If Comm7_stopbits1 <> Comm7_stopbits2 Then
                    Index_stopbits_new = MyComm.WriteReg(SettObject.Address + 2, SettObject.Reg(3).New_Value)
                    MyComm.Off_Stop()
                    MyComms.ComObj(MyComms.Selected).StopBit = MyComms.StopBits(Comm7_stopbits2)
                    MyComm.On_Start()
                    If MyComm.ReadReg(SettObject.Address) <> "" Then Index_stopbits_new = 0
                    frmStatusDownload.BarIncrement(1, Index_stopbits_new, Val(SettObject.Address + 2), SettObject.Reg(3).New_ValueHex, False, 0)
                    Index = Index + Index_stopbits_new
                End If

                'parity (4. reg)
                Dim parity1 As String = SettObject.Reg(4).New_ValueDec
                Dim parity2 As String = SettObject.Reg(4).Actual_ValueDec
                If parity1 <> parity2 Then
                    index_parity_new = MyComm.WriteReg(SettObject.Address + 3, SettObject.Reg(4).New_Value)
                    MyComm.Off_Stop()
                    MyComms.ComObj(MyComms.Selected).Parity = MyComms.Paritys(parity1)
                    MyComm.On_Start()
                    If MyComm.ReadReg(SettObject.Address) <> "" Then index_parity_new = 0
                    frmStatusDownload.BarIncrement(1, index_parity_new, Val(SettObject.Address + 3), SettObject.Reg(4).New_ValueHex, False, 0)
                    Index = Index + index_parity_new
                End If

                ' Registers 2 to 5 are equalized only when all performed checks returned 0; Index
                ' starts at 0 on this path.
                If Index = 0 Then
                    SettObject.Reg(2).Equalize()
                    SettObject.Reg(3).Equalize()
                    SettObject.Reg(4).Equalize()
                    SettObject.Reg(5).Equalize()
                End If
        End Select
        ' The new port settings are shown in the main window before command register 1 is saved
        ' over the new link.
        CommPrenosMDI()
        MyComm.SaveCommandRegister(TypeOM, 1)
    End Sub
    ''' <summary>
    ''' A required level of 0 needs no check. The device's current level from GetPasswordLevel
    ''' passes if it is 2 or at least the required level. Otherwise the password dialog opens:
    ''' Cancel returns False, and a failed PasswordUnlock shows a message and returns False. For
    ''' example, required level 1 with the device at 0 opens the dialog.
    ''' </summary>
    Function CheckPassword(TypeOM As String, PwdLevel As Byte, Position As String) As Boolean
        Dim PwdLevelVal As Byte
        If PwdLevel = 0 Then Return True
        PwdLevelVal = MyComm.GetPasswordLevel(MySMA.DevGamas(MySMA.Devices(TypeOM).Gama))
        If PwdLevelVal = 2 Or PwdLevel <= PwdLevelVal Then Return True
        frmGeslo.PwdLevel = PwdLevel
        frmGeslo.PwdType = MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).Pass_Type
        frmGeslo.Position = Position
        If frmGeslo.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return False
        If MyComm.PasswordUnlock(MySMA.DevGamas(MySMA.Devices(TypeOM).Gama), PwdLevel) = False Then
            MsgNapacnoGeslo(PwdLevel)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same flow as CheckPassword, but the required level is fixed at 2 and the device is addressed
    ''' by serial number, so it passes without a dialog only when the device reports level 2.
    ''' </summary>
    Function CheckPasswordExplorer(TypeOM As String, SerNo As String, Position As String) As Boolean
        Dim PwdLevelVal As Byte
        Dim PwdLevel As Byte = 2
        PwdLevelVal = MyComm.GetPasswordLevelExplorer(SerNo, MySMA.DevGamas(MySMA.Devices(TypeOM).Gama))
        If PwdLevelVal = 2 Or PwdLevel <= PwdLevelVal Then Return True
        frmGeslo.PwdLevel = PwdLevel
        frmGeslo.PwdType = MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).Pass_Type
        frmGeslo.Position = Position
        If frmGeslo.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return False
        If MyComm.PasswordUnlockExplorer(SerNo, MySMA.DevGamas(MySMA.Devices(TypeOM).Gama), PwdLevel) = False Then
            MsgNapacnoGeslo(PwdLevel)
            Return False
        End If
        Return True
    End Function
#End Region

#Region "Explorer"
    Sub SearchNetwork()
        If MyComm.On_Start = False Then Exit Sub
        On Error GoTo Err_Handler
        ' The port is checked against the system's port names before the search; when it is
        ' missing, PortExist closes it.
        If PortExist(MyComm.MSComm.PortName, True) = False Then Exit Sub
        MyExplorer.SearchNet()
        MyComm.Off_Stop()
        Exit Sub
Err_Handler:
        MyComm.Off_Stop()
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub
    Function PortExist(PortName As String, MsgBox As Boolean) As Boolean
        ' The check uses MyComm.MSComm.PortName; the PortName parameter is used only in the
        ' message.
        If Not System.IO.Ports.SerialPort.GetPortNames().Contains(MyComm.MSComm.PortName) Then
            MyComm.Off_Stop()
            If MsgBox Then CommPortNotExists(PortName)
            Return False
        End If
        Return True
    End Function
    'Helpers
    Sub DownloadNetwork(SerNo As String)
        ' Result starts True, so when the password is refused no download-failure message follows.
        Dim Result As Boolean
        Result = True
        On Error GoTo Err_Handler
        ' Opens the connection for this search result; if that fails the routine returns without a
        ' message.
        If MyComm.On_Start_DownloadNet(MyExplorer.SearchResults(SerNo), True) = False Then Exit Sub
        If CheckPasswordExplorer(frmNaprave.PropertyGrid.SelectedObject.Type, SerNo, "Explorer") = True Then
            frmNaprave.Cursor = Cursors.WaitCursor
            Result = MyExplorer.DownloadNet(SerNo, frmNaprave.PropertyGrid.SelectedObject)
            frmNaprave.PropertyGrid.Refresh()
            ' Column 4 of the selected list item is rewritten with the device's communication
            ' settings text; the error handler does the same, so the list matches the device after
            ' a partial download.
            frmNaprave.lstSearch.SelectedItems(0).SubItems(4).Text = MyExplorer.SearchResults(SerNo).CommSettValue.GetText("", Nothing)
        End If
        MyComm.Off_Stop()
        frmNaprave.Cursor = Cursors.Default
        If Result = False Then MsgDownloadExplorer()
        Exit Sub
Err_Handler:
        frmNaprave.PropertyGrid.Refresh()
        frmNaprave.lstSearch.SelectedItems(0).SubItems(4).Text = MyExplorer.SearchResults(SerNo).CommSettValue.GetText("", Nothing)
        MyComm.Off_Stop()
        frmNaprave.Cursor = Cursors.Default
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub
    Sub BrowseIP()
        Try
            ' Errors from browsing are reported through MsgKomunikacija2 instead of being raised.
            MyExplorer.BrowseIP()
        Catch
            MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
        End Try
    End Sub
    Sub AssignIP(MAC As String, newIpAddress As String, newIpPort As String, newDHCP As Boolean)
        Dim newSelectKey As String
        On Error GoTo Err_Handler
        frmNaprave.Cursor = Cursors.WaitCursor
        frmNaprave.SearchControlsEnabled2(False)
        frmNaprave.btnCancel.Visible = False
        ' Result 0 means no response and 2 gives the download-failure message; any value above 0
        ' disables download and rebuilds the property grid.
        Dim Result As Byte = MyExplorer.AssignIP(MAC, newIpAddress, newIpPort, newDHCP)
        'Update search in explorer
        If Result > 0 Then
            frmNaprave.btnDownload.Enabled = False
            If frmNaprave.lstSearch.SelectedItems.Count > 0 Then
                newSelectKey = frmNaprave.lstSearch.SelectedItems(0).Name
                ' The grid is rebuilt only if the selected item's key is still in SearchResults,
                ' and then shows that device's values after the assignment.
                If frmNaprave.lstSearch.SelectedItems.Item(0).Name = newSelectKey And _
                  MyExplorer.SearchResults.Contains(newSelectKey) Then
                    frmNaprave.PropertyGrid.SelectedObject = New objPropertiesIP(MyExplorer.SearchResults(newSelectKey).Type, _
                                                                         newSelectKey, _
                                                                         MyExplorer.SearchResults(newSelectKey).SoftVer, _
                                                                         MyExplorer.SearchResults(newSelectKey).IpAddress, _
                                                                         MyExplorer.SearchResults(newSelectKey).DHCP, _
                                                                         MyExplorer.SearchResults(newSelectKey).IpPort, _
                                                                         MyExplorer.SearchResults(newSelectKey).MAC, _
                                                                         MyExplorer.SearchResults(newSelectKey).Modbus)


                End If
            End If

        End If

        frmNaprave.Cursor = Cursors.Default
        frmNaprave.SearchControlsEnabled2(True)
        If Result = 0 Then MsgDownloadExplorerNoResponse()
        If Result = 2 Then MsgDownloadExplorer()
        Exit Sub
Err_Handler:
        frmNaprave.SearchControlsEnabled2(True)
        frmNaprave.Cursor = Cursors.Default
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub
#End Region

#Region "More actions in online window"
    Sub InteractivShow(TypeOM As String, SerNo As String, SoftVer As String)
        On Error GoTo Err_Handler
        MDIForm1.Cursor = Cursors.AppStarting
        Dim InterType As String
        Dim LCDLight As Byte
        Dim HotKeyPressed As String
        InterType = MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).InterType
        ' A device needs both an interactive type for its family and an InterStyle; without either
        ' it is reported as unsupported.
        If InterType = "" Or MySMA.Devices(TypeOM).InterStyle = "" Then
            msgNotSuported(TypeOM)
            Exit Sub
        End If
        If MyComms.Selected <> "IP" And MyComms.Selected <> "FLAG" Then
            ' Serial links below 9600 baud are refused; IP and FLAG ports skip this check.
            If MyComm.MSComm.BaudRate < 9600 Then
                MsgInteractiveCommSpeed()
                Exit Sub
            End If
        End If

        LCDLight = 0
        Select Case InterType
            Case "MI7140"
                ' MI7140 devices need software version 2.37 or later.
                If SoftVer < 2.37 Then
                    MsgInteractiveSW()
                    Exit Sub
                End If
            Case "MC300", "MT400"
                ' The LCD light level is read from 39022 or 30022, depending on the interactive
                ' type; other types keep 0.
                LCDLight = DecodeT1(MyComm.ReadReg(39022))
            Case "MC700", "MC7X4", "MC600", "MT500"
                LCDLight = DecodeT1(MyComm.ReadReg(30022))
            Case "X4"
        End Select
        MySMA.LcdIlumination.Selected = LCDLight

        HotKeyPressed = ""
        'Find if up/down/right key is pressed
        If InterType = "MC7X4" Then
            ' For MC7X4, a nonzero value at 30033 gives 1 and at 30034 gives 2; if both are set
            ' the value is 2, because the second check wins.
            HotKeyPressed = 0
            If DecodeT1(MyComm.ReadReg(30033)) > 0 Then HotKeyPressed = 1
            If DecodeT1(MyComm.ReadReg(30034)) > 0 Then HotKeyPressed = 2
        End If

        ' The port is closed before the modal interactive window opens.
        MyComm.Off_Stop()
        frmInteractiv.MyDevice = New objInteractiv(TypeOM, SerNo, SoftVer, InterType, frmInteractiv, HotKeyPressed)
        frmInteractiv.ShowDialog()
        MDIForm1.Cursor = Cursors.Default
        Exit Sub

Err_Handler:
        MyComm.Off_Stop()
        MDIForm1.Cursor = Cursors.Default
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub

    Sub MemoryInfo(TypeOM As String, SoftVer_Str As String, SerNo As String, Key As String)
        Try
            ' A fresh MyFlash is created on each call; devices with Memory 0 or less are reported
            ' as unsupported.
            MyFlash = New clsMemory
            If MySMA.Devices(TypeOM).Memory <= 0 Then
                msgNotSuported(TypeOM)
                Exit Sub
            End If

            MDIForm1.Cursor = Cursors.WaitCursor
            MyFlash.SelectedTab = Key
            MyFlash.GetInfo(TypeOM, SoftVer_Str, SerNo)
            MyComm.Off_Stop()

            ' MyFlash must survive until this point: an OK result runs RefreshCommunication with
            ' "ReadMemoryFlash", which reopens the port and calls MemoryReadFlash, and that call
            ' checks MyFlash.TypeOM against the device.
            If frmMemoryInfoRead.ShowDialog = Windows.Forms.DialogResult.OK Then RefreshCommunication("ReadMemoryFlash", True)
            MyFlash = Nothing
        Catch
            MyComm.Off_Stop()
            MDIForm1.Cursor = Cursors.Default
            MyFlash = Nothing
            MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
        End Try
    End Sub
    Sub MemoryReadFlash(TypeOM As String, SoftVer_Str As String, SerNo As String)
        On Error GoTo Err_Handler

        MDIForm1.Cursor = Cursors.WaitCursor
        ZakleniMDI(False)
        ' A MyFlash left from MemoryInfo is reused; when none exists a new one is created, and the
        ' type check below then decides whether to continue.
        If IsNothing(MyFlash) Then MyFlash = New clsMemory
        If MyFlash.TypeOM <> TypeOM Then
            MyComm.Off_Stop()
            MsgInvalidDeviceType()
            ZakleniMDI(True)
            Exit Sub
        End If

        MDIForm1.Cursor = Cursors.WaitCursor
        frmStatusReadMemory.Owner = MDIForm1
        ' The status form is modeless, and DoEvents lets it paint before the blocking read.
        frmStatusReadMemory.Show()
        Application.DoEvents()
        Dim Uspelo = MyFlash.ReadMemory(TypeOM, SoftVer_Str, SerNo)
        ' A failed read closes any open database connection and deletes the partly written file.
        If Uspelo = False Then
            If Not IsNothing(MyFlash.DbConnection) Then
                If MyFlash.DbConnection.State = ConnectionState.Open Then MyFlash.DbConnection.Close()
            End If
            DeleteFile(MyFlash.FileName)
        End If
        ' The reading time is saved only after a successful read with "official" checked in the
        ' memory dialog.
        If Uspelo And frmMemoryInfoRead.chkOfficial.Checked Then MyFlash.SaveReadingDateTime()
        ZakleniMDI(True)
        MyComm.Off_Stop()
        ' After a successful read with "open" checked, the file is opened and added to the recent
        ' files; otherwise only the connection is closed.
        If Uspelo = True And frmStatusReadMemory.chkOpen.Checked Then
            frmStatusReadMemory.Close()
            OpenDataFile(MyFlash.FileName)
            LastFilesAdd(MyFlash.FileName)
        Else
            frmStatusReadMemory.Close()
            If Not IsNothing(MyFlash.DbConnection) Then
                If MyFlash.DbConnection.State = ConnectionState.Open Then MyFlash.DbConnection.Close()
            End If
        End If
        MDIForm1.Cursor = Cursors.Default
        ZakleniToolbarMDI()
        MyFlash = Nothing
        Exit Sub
Err_Handler:
        ' Resume Next lets every cleanup step run even when MyFlash or its connection is already
        ' gone.
        On Error Resume Next
        If Not IsNothing(MyFlash.DbConnection) Then
            If MyFlash.DbConnection.State = ConnectionState.Open Then MyFlash.DbConnection.Close()
        End If
        DeleteFile(MyFlash.FileName)
        MyFlash = Nothing
        frmStatusReadMemory.Hide()
        MyComm.Off_Stop()
        MDIForm1.Cursor = Cursors.Default
        frmStatusReadMemory.Close()
        ZakleniMDI(True)
        MsgKomunikacija2(Err.Number, Err.Description, Err.Source)
    End Sub
    Sub EraseMemory(TypeOM As String)
        ' MyFlash must already hold the memory info read for this type; a different type aborts
        ' before anything is erased.
        If MyFlash.TypeOM <> TypeOM Then
            MyComm.Off_Stop()
            MsgInvalidDeviceType()
            Exit Sub
        End If
        MDIForm1.Cursor = Cursors.WaitCursor
        MyFlash.EraseMemory()
        ' Only parts checked for format are reset to zero records, and their row shows the new
        ' text, usage percentage and free-space text.
        For Each Row In frmMemoryInfoRead.Grid1.Rows
            If MyFlash.Parts(Row.Tag).CheckedForFormat Then
                MyFlash.Parts(Row.Tag).UsedRecords = 0
                Row.Cells(0).Value = MyFlash.Parts(Row.Tag).Text
                Row.Cells(1).Value = MyFlash.Parts(Row.Tag).UsedPercent
                Row.Cells(2).Value = MyFlash.Parts(Row.Tag).FreeText
            End If
        Next
        ' All format check boxes are cleared after the erase.
        For Each item In frmMemoryInfoRead.lstFormat.Items
            item.Checked = False
        Next
    End Sub
#End Region

End Module
