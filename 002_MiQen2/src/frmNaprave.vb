' Searches for devices over a serial line ("RS") or over the network ("IP"), lists what is found
' and shows the chosen device's settings in a property grid for editing, download, IP assignment
' or connecting. A search button sets SearchType and arms the StartSearch timer, whose tick runs
' SearchNetwork or BrowseIP while most controls are disabled. During the search the shared
' Explorer raises StatusIni, StatusIncrement and NewDeviceFound, which drive the progress bar and
' fill lstSearch. Selecting a row builds a properties object whose EnableDownload events switch
' btnDownload. BrFlag is set to 0 by the search buttons and to 1 by Cancel.
Imports System.Threading

Public Class frmNaprave

    ''' <summary>
    ''' Bound to the shared MyExplorer instance with WithEvents, so its status and device-found
    ''' events are handled by this form.
    ''' </summary>
    Private WithEvents Explorer As objExplorer = MyExplorer
    ''' <summary>
    ''' Hold whichever properties object the grid currently shows, so that its EnableDownload events
    ''' reach this form; reassigning either one moves the event hookup to the new object.
    ''' </summary>
    Private WithEvents PropertiesRS As objPropertiesRS
    Private WithEvents PropertiesIP As objPropertiesIP

    ''' <summary>
    ''' Holds "RS" or "IP" from the last search button pressed. It picks the search routine, the
    ''' properties class built on selection, the beep and btnAssign's visibility, and it stays set
    ''' after the search.
    ''' </summary>
    Public SearchType As String

    Private Sub frmNaprave_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        MDIForm1.ActiveChildName = "frmNaprave"
        Obrazec.ZakleniToolbarMDI()
    End Sub

    Private Sub frmNaprave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.WindowState = FormWindowState.Maximized

        'INICIALIZACIJA!!!!!!!!!!!!!!!!!!!!!!!!!!!
        Me.lstSearch.SmallImageList = MDIForm1.imgDevices

        Obrazec.LoadResStrings(Me)

        lblStatus.Text = ""

        btnCancel.Text = ResLang.GetString("Res11_Button_02")
        btnDownload.Text = ResLang.GetString("Res11_Button_DownloadChanges")
        btnAssign.Text = ResLang.GetString("Res11_Button_29")

        ' In MyDevices mode the favourites button is shown and the address and software labels are
        ' hidden.
        If MyApp.OMcustom.MyDevices Then
            cmdFavouritesAdd.Visible = True
            lblAddress.Visible = False
            lblSW.Visible = False
            ToolStripLabel15.Height = 5
        End If

        ' Column order matters: SubItems(1) is read as the serial number key elsewhere, and
        ' AddToList updates SubItems(4), the communication text.
        lstSearch.Columns.Clear()
        lstSearch.Width = 688
        lstSearch.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_00"), 73, HorizontalAlignment.Left, True))
        lstSearch.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_SerNo"), 70, HorizontalAlignment.Center, True))
        lstSearch.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_Description"), 174, HorizontalAlignment.Left, True))
        lstSearch.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_Location"), 174, HorizontalAlignment.Left, True))
        lstSearch.Columns.Add(New ColHeader(ResLang.GetString("Res13_frmDevices_Communication"), 174, HorizontalAlignment.Left, True))

    End Sub

    Private Sub cmdChangeComPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeComPort.Click

        Me.Cursor = Cursors.WaitCursor

        frmKomunikacija.EditMainComm = True
        frmKomunikacija.ShowDialog()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        SearchType = "RS"
        ' Resetting BrFlag keeps a cancel from an earlier search from affecting this one.
        BrFlag = 0
        ' Blocks style shows the counted steps from StatusIni and StatusIncrement, while the IP
        ' search uses Marquee, which only shows activity.
        Bar1.Style = ProgressBarStyle.Blocks
        ' The search does not run inside the click handler; it runs on the next StartSearch tick.
        StartSearch.Enabled = True

    End Sub

    Private Sub cmdSearchEthernet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchEthernet.Click

        SearchType = "IP"
        BrFlag = 0
        Bar1.Style = ProgressBarStyle.Marquee
        StartSearch.Enabled = True

    End Sub

    Private Sub StartSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartSearch.Tick

        ' SearchControlsEnabled(True) always enables cmdSearch, so its prior state is saved here
        ' and restored at the end.
        Dim tmp As Boolean = cmdSearch.Enabled

        ' Stopping the timer first makes each arming run exactly one search.
        StartSearch.Enabled = False

        Me.Cursor = Cursors.AppStarting

        ' Clears the list and grid and disables menus and buttons before the search runs on the UI
        ' thread.
        SearchControlsEnabled(False)

        If SearchType = "RS" Then SearchNetwork()
        If SearchType = "IP" Then BrowseIP()

        SearchControlsEnabled(True)

        Me.Cursor = Cursors.Default

        cmdSearch.Enabled = tmp

    End Sub

    Private Sub StatusIni(ByVal Max As Short, ByVal StatusText As String) Handles Explorer.StatusIni

        ' Value is reset before Maximum is set, so it stays in range when the new maximum is lower
        ' than the old value.
        Bar1.Value = 0
        Bar1.Maximum = Max

        lblStatus.Text = StatusText

        Application.DoEvents()

    End Sub

    Private Sub StatusIncrement(ByVal CommParam As String, ByVal Status As String) Handles Explorer.StatusIncrement

        ' Each event moves the bar one step toward the Max given by the latest StatusIni.
        Bar1.Value += 1

        lblStatus.Text = ResLang.GetString("Res13_frmDevices_10_Short") & " " & MyComm.MSComm.PortName & ": " & Status
        Application.DoEvents()

    End Sub

    Private Sub NewDeviceFound(ByVal Type As String, ByVal SerNo As String, ByVal SoftVer As String, ByVal Description As String, ByVal Location As String, ByVal ComSetText As String, ByVal CollorActive As Boolean) Handles Explorer.NewDeviceFound

        ' Each found device gets its own thread that only calls AddToList, which marshals the
        ' insert back to the UI thread.
        Dim MyThread As New Thread(AddressOf AddToList)
        Dim ListItem As New ListViewItem(Type, MySMA.Devices(Type).Image)

        Description = Unicode2CodePage(Description)
        Location = Unicode2CodePage(Location)

        ' Devices reported as inactive are drawn in dark gray.
        If Not CollorActive Then ListItem.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.DarkGray)

        ' The serial number is the item key, so a device reported twice updates its existing row
        ' instead of adding a duplicate.
        ListItem.Name = SerNo
        ListItem.SubItems.Add(SerNo)
        ListItem.SubItems.Add(Description)
        ListItem.SubItems.Add(Location)
        ListItem.SubItems.Add(ComSetText)

        MyThread.Start(ListItem)

    End Sub

    Private Delegate Sub AddToListDelegate(ByVal ListItem As ListViewItem)
    Private Sub AddToList(ByVal ListItem As ListViewItem)

        ' Asked of the form: a list whose handle is not made yet reports no Invoke needed.
        If Me.InvokeRequired Then
            ' Invoke blocks the worker thread until the UI thread has run AddToList with the same
            ' item.
            Me.Invoke(New AddToListDelegate(AddressOf AddToList), New Object() {ListItem})
        Else
            ' For a known serial only the colour and the communication column are refreshed;
            ' description and location keep their first values.
            If lstSearch.Items.ContainsKey(ListItem.Name) Then
                If lstSearch.Items.Item(ListItem.Name).ForeColor <> ListItem.ForeColor Then _
                    lstSearch.Items.Item(ListItem.Name).ForeColor = ListItem.ForeColor
                If lstSearch.Items.Item(ListItem.Name).SubItems(4).Text <> ListItem.SubItems(4).Text Then _
                    lstSearch.Items.Item(ListItem.Name).SubItems(4).Text = ListItem.SubItems(4).Text
            Else
                lstSearch.Items.Add(ListItem)
                ' The beep sounds only for a device new to the list during a serial search.
                If SearchType = "RS" Then Beep(800, 10)
            End If
        End If

    End Sub

    Private Sub EnableDownloadRS(ByVal Changes As Boolean) Handles PropertiesRS.EnableDownloadRS

        ' The properties object reports whether it holds unsaved changes; download is allowed only
        ' then.
        btnDownload.Enabled = Changes

    End Sub

    Private Sub EnableDownloadIP(ByVal Changes As Boolean) Handles PropertiesIP.EnableDownloadIP

        btnDownload.Enabled = Changes

    End Sub

    Private Sub lstSearch_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearch.DoubleClick

        Dim RefreshButton As String = "RefreshButton"

        If lstSearch.SelectedItems.Count = 0 Then Exit Sub

        'if download in process
        If Bar1.Visible Then Exit Sub

        Dim Serial As String = lstSearch.SelectedItems(0).SubItems(1).Text
        ' The runtime class of the stored result, not SearchType, decides how the connection is
        ' set up.
        Dim DevType As String = MyExplorer.SearchResults(Serial).GetType().Name

        If DevType = "objPropertiesRS" Then
            MyComms.Selected = MyExplorer.SearchResults(Serial).CommType
            MyComms.ComObj(MyComms.Selected).Port = MyComms.Ports(MyExplorer.SearchResults(Serial).CommPort)
            MyComms.ComObj(MyComms.Selected).Speed = MyComms.Speeds(MyExplorer.SearchResults(Serial).CommSettValue.BaudRate)
            ' The stop bit list is indexed by the stored value plus one, while speed and parity
            ' use the stored values directly.
            MyComms.ComObj(MyComms.Selected).StopBit = MyComms.StopBits(MyExplorer.SearchResults(Serial).CommSettValue.StopBit + 1)
            MyComms.ComObj(MyComms.Selected).Parity = MyComms.Paritys(MyExplorer.SearchResults(Serial).CommSettValue.Parity)

            MDIForm1.txtAddress.Text = MyExplorer.SearchResults(Serial).CommSettValue.ModbusAddress

        ElseIf DevType = "objPropertiesIP" Then
            ' A device off the local subnet cannot be opened; the double-click does nothing.
            If MyExplorer.SearchResults(Serial).IsOnSubnet = False Then Exit Sub

            MyComms.Selected = "IP"
            MyComms.ComObj(MyComms.Selected).IP_Port = MyExplorer.SearchResults(Serial).IpPort
            MyComms.ComObj(MyComms.Selected).IP_Address = MyExplorer.SearchResults(Serial).IpAddress

            ' Devices of a type flagged CheckAddress are refreshed with "CheckAddress" instead of
            ' "RefreshButton".
            If MySMA.Devices(MyExplorer.SearchResults(Serial).Type).CheckAddress = True Then
                RefreshButton = "CheckAddress"
            End If

            ' When the Modbus address is reported as unknown, 33 is put in the address box
            ' instead.
            If MyExplorer.SearchResults(Serial).Modbus = ResLang.GetString("Res25_Unknown") Then
                MDIForm1.txtAddress.Text = 33
            Else
                MDIForm1.txtAddress.Text = MyExplorer.SearchResults(Serial).Modbus
            End If

        End If

        ' The connection settings chosen above are applied first, then communication is refreshed
        ' for this serial.
        CommPrenosMDI()
        RefreshCommunication(RefreshButton, True, Serial)

    End Sub

    Private Sub lstSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearch.SelectedIndexChanged

        If lstSearch.SelectedItems.Count > 0 Then

            Dim Type As String = lstSearch.SelectedItems(0).Text
            Dim Serial As String = lstSearch.SelectedItems(0).SubItems(1).Text

            ' A fresh properties object is built on each selection change, so unsaved grid edits
            ' on the previous row are dropped.
            If SearchType = "RS" Then PropertyGrid.SelectedObject = New objPropertiesRS(MyExplorer.SearchResults(Serial).CommType, MyExplorer.SearchResults(Serial).CommPort, Type, Serial, MyExplorer.SearchResults(Serial).SoftVer, CType(MyExplorer.SearchResults(Serial).CommSettValue, objCommSettReg))
            If SearchType = "IP" Then PropertyGrid.SelectedObject = New objPropertiesIP(Type, Serial, MyExplorer.SearchResults(Serial).SoftVer, MyExplorer.SearchResults(Serial).IpAddress, MyExplorer.SearchResults(Serial).DHCP, MyExplorer.SearchResults(Serial).IpPort, MyExplorer.SearchResults(Serial).MAC, MyExplorer.SearchResults(Serial).Modbus)

        Else
            PropertyGrid.SelectedObject = Nothing

        End If

        ' With no selection the grid is Nothing, which also unhooks the old object's events.
        If SearchType = "RS" Then PropertiesRS = CType(PropertyGrid.SelectedObject, objPropertiesRS)
        If SearchType = "IP" Then PropertiesIP = CType(PropertyGrid.SelectedObject, objPropertiesIP)

        ' Download stays off until the new object reports changes.
        btnDownload.Enabled = False

    End Sub

    Private Sub SearchControlsEnabled(ByVal Enabled As Boolean)

        If Not Enabled Then

            ' Only the disable path clears the list and grid; re-enabling leaves the results in
            ' place.
            Split1.Visible = True

            lstSearch.Items.Clear()
            lstSearch.Visible = True
            PropertyGrid.SelectedObject = Nothing
            btnDownload.Enabled = False
            btnAssign.Visible = False

            ' Lets the cleared list and shown bar paint before the search keeps the UI thread
            ' busy.
            Application.DoEvents()

        End If

        SearchControlsEnabled2(Enabled)

    End Sub

    Public Sub SearchControlsEnabled2(ByVal Enabled As Boolean)

        ' Progress, status and Cancel are shown only while searching, and Download only when not.
        Bar1.Visible = Not Enabled
        lblStatus.Visible = Not Enabled
        btnCancel.Visible = Not Enabled
        btnDownload.Visible = Enabled

        cmdSearch.Enabled = Enabled
        cmdChangeComPort.Enabled = Enabled
        cmdSearchEthernet.Enabled = Enabled
        MDIForm1.ToolCommands.Enabled = Enabled
        MDIForm1.ToolGeneral.Enabled = Enabled
        MDIForm1.ToolStrip2.Enabled = Enabled
        MDIForm1.MainMenu1.Enabled = Enabled

        ' IP assignment is offered only after an Ethernet search.
        If SearchType = "IP" Then btnAssign.Visible = Enabled

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel is visible only during a search; its click is reached through the DoEvents calls
        ' in the status handlers.
        BrFlag = 1
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        ' Assumes a selected row; the button is only enabled after the selected row's properties
        ' object reported changes.
        Dim Serial As String = lstSearch.SelectedItems(0).SubItems(1).Text

        If SearchType = "RS" Then
            DownloadNetwork(Serial)
            ' Read back from the grid after the download so the event hookup follows the object
            ' the grid holds then.
            PropertiesRS = CType(PropertyGrid.SelectedObject, objPropertiesRS)
        End If

        If SearchType = "IP" Then
            ' The grid object is used late-bound here, so its members are resolved at run time.
            AssignIP(PropertyGrid.SelectedObject.MAC, PropertyGrid.SelectedObject.IpAddress, PropertyGrid.SelectedObject.IpPort, PropertyGrid.SelectedObject.DHCP)
            PropertiesIP = CType(PropertyGrid.SelectedObject, objPropertiesIP)
        End If

        ' Asks the grid's object to recheck for changes; its EnableDownload events then set
        ' btnDownload.
        PropertyGrid.SelectedObject.CheckForChanges()

    End Sub

    Private Sub lstSearch_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstSearch.ColumnClick

        SortListView(sender, e.Column)

    End Sub

    Private Sub btnAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssign.Click

        If editIpAddress.ShowDialog = DialogResult.Cancel Then Exit Sub

        Dim DHCP As Boolean = False
        Dim IpAddress As String = editIpAddress.cmbIP.Text

        If IpAddress = ResLang.GetString("Res31_Comm_DHCP") Then
            DHCP = True
            IpAddress = "0.0.0.0"
        End If

        AssignIP(editIpAddress.txtMAC.Text, IpAddress, editIpAddress.txtPort.Text, DHCP)
        PropertiesIP = CType(PropertyGrid.SelectedObject, objPropertiesIP)

        ' The recheck only runs when an IP properties object is selected in the grid.
        If Not IsNothing(PropertiesIP) Then
            PropertyGrid.SelectedObject.CheckForChanges()
        End If

    End Sub

    Private Sub cmdFavouritesAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFavouritesAdd.Click

        ' The favourites list is capped at 200 devices.
        If MyDevices.Devices.Count >= 200 Then
            Errors.MsgMaximumDevices(200)
            Exit Sub
        End If

        ' A device whose serial is already a favourite is refused.
        If MyDevices.Devices.ContainsKey(MyDevices.ActiveDeviceOnComm.SerNo) Then
            Errors.MsgMyDeviceExists()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Description and location are read from the device before the dialog is filled.
        MyDevices.ActiveDeviceOnComm.ReadDescLoc()

        With frmMyNewDevice

            .txtSerNo.Text = MyDevices.ActiveDeviceOnComm.SerNo
            SetCombo(.cmbType, MyDevices.ActiveDeviceOnComm.Type)
            .txtDescription.Text = MyDevices.ActiveDeviceOnComm.Description
            .txtLocation.Text = MyDevices.ActiveDeviceOnComm.Location
            .CommPort = MyDevices.ActiveDeviceOnComm.CommPort
            .txtComm.Text = MyDevices.ActiveDeviceOnComm.CommPort.ToMyString

            ' The FTP server is prefilled with the device's IP only for FTP-capable devices
            ' connected over IP; otherwise only the scheme is filled in.
            If MySMA.Devices(MyDevices.ActiveDeviceOnComm.Type).FTP_Download Then
                If MyDevices.ActiveDeviceOnComm.CommPort.Type.Key = "IP" Then
                    .txtFtpServer.Text = "ftp://" & MyDevices.ActiveDeviceOnComm.CommPort.IP_Address
                Else
                    .txtFtpServer.Text = "ftp://"
                End If
            Else
                .txtFtpServer.Text = "ftp://"
            End If

            .Edit = 2

        End With

        Me.Cursor = Cursors.Default

        If frmMyNewDevice.ShowDialog = DialogResult.Cancel Then Exit Sub

        ' After the dialog is accepted, the favourites form is brought forward and the row whose
        ' tag equals this serial is selected.
        frmMojeNaprave.Activate()

        For Each mySubItem In frmMojeNaprave.lstDevices.Items
            If mySubItem.tag = MyDevices.ActiveDeviceOnComm.SerNo Then
                mySubItem.Selected = True
            End If
        Next

    End Sub

End Class
