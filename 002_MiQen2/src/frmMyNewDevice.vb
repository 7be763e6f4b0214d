' Runs the dialog that adds a new device, edits the device selected in frmMojeNaprave's list, or
' registers a device whose serial number is already in txtSerNo. The caller sets Edit before the
' form loads, and the Load handler fills the fields for that mode. OK_Button_Click writes the
' fields back into MyDevices.Devices, mirrors them into lstDevices, saves the XML and creates the
' device folder. OK stays disabled until a description, a serial number and a type are all given.
Imports System.IO
Imports System.ComponentModel


Public Class frmMyNewDevice

  ''' <summary>
  ''' Mode chosen by the caller before Load: 0 adds a new device, 1 edits the selected list item, 2
  ''' adds an existing device whose serial number is already in txtSerNo.
  ''' </summary>
  Public Edit As Byte
  ''' <summary>
  ''' Port settings handed to the device on OK. Mode 0 creates a fresh object, mode 1 takes the
  ''' stored device's object (possibly Nothing), and mode 2 leaves it as the caller set it.
  ''' </summary>
  Public CommPort As CommPortObj
  ''' <summary>
  ''' Captured from frmMojeNaprave's default instance when this form is constructed. AddListView and
  ''' EditListView change that list directly.
  ''' </summary>
  Dim lstDevices As ListView = frmMojeNaprave.lstDevices

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    LoadResStrings(Me)
    LoadResStrings(GroupBox1)
    LoadResStrings(GroupBox2)

    cmbType.Items.Clear()
    ' Only types whose PCsoft equals the application name in upper case are offered. The type key
    ' is the item key and TypeOM is the shown text.
    For Each Dev In MySMA.Devices
      If Dev.Value.PCsoft = UCase(MyApp.Name) Then
        cmbType.Items.Add(New ComboItem(Dev.Key, Dev.Value.TypeOM))
      End If
    Next

  End Sub

  Private Sub frmMyNewDevice_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    cmbGroup.Items.Clear()
    ' The "not set" entry is always index 0, so it is the default group.
    cmbGroup.Items.Add(New ComboItem("GNS", ResLang.GetString("Res16_MyDev_GroupNotSet")))
    For Each Gr In MyDevices.Groups
      cmbGroup.Items.Add(New ComboItem(Gr.Key, Gr.Value))
    Next
    cmbGroup.SelectedIndex = 0

    Select Case Edit

      Case 0 'Add (new device)

        txtSerNo.Enabled = True
        cmbType.Enabled = True
        btnComm.Enabled = True
        txtSerNo.Text = ""
        txtComm.Text = ""
        txtDescription.Text = ""
        txtLocation.Text = ""
        chkYearSubFolder.Checked = True
        txtPath.Text = ""
        cmbType.SelectedIndex = -1
        cmbGroup.SelectedIndex = 0
        txtFtpServer.Text = "ftp://"
        txtUsername.Text = ""
        txtPassword.Text = ""
        CommPort = New CommPortObj

      Case 1  ' Edit (device selected)

        txtSerNo.Enabled = False
        cmbType.Enabled = True
        btnComm.Enabled = True
        ' Needs an item selected in lstDevices; its Tag holds the serial number used as the
        ' dictionary key.
        Dim SerNo As String = lstDevices.SelectedItems(0).Tag
        txtSerNo.Text = SerNo
        SetCombo(cmbType, MyDevices.Devices(SerNo).Type)
        ' If the stored type is not among the offered items, SetCombo cannot show it. It is added
        ' when MySMA knows it, so saving does not blank the type.
        If cmbType.Text <> MyDevices.Devices(SerNo).Type AndAlso _
          MySMA.Devices.ContainsKey(MyDevices.Devices(SerNo).Type) Then
          cmbType.Items.Add(New ComboItem(MyDevices.Devices(SerNo).Type, MySMA.Devices(MyDevices.Devices(SerNo).Type).TypeOM))
          SetCombo(cmbType, MyDevices.Devices(SerNo).Type)
        End If

        SetCombo(cmbGroup, MyDevices.Devices(SerNo).GroupKey)
        txtDescription.Text = MyDevices.Devices(SerNo).Description
        txtLocation.Text = MyDevices.Devices(SerNo).Location
        chkYearSubFolder.Checked = MyDevices.Devices(SerNo).YearSubFolders
        CommPort = MyDevices.Devices(SerNo).CommPort
        If IsNothing(CommPort) Then
          txtComm.Text = ""
        Else
          txtComm.Text = CommPort.ToMyString()
        End If
        ' Tag keeps the full path for saving; Text holds only the DatotekaKratkoIme form, limited
        ' by 40, for display.
        txtPath.Tag = MyDevices.Devices(SerNo).Path
        txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 40)
        txtFtpServer.Text = MyDevices.Devices(SerNo).Host
        txtUsername.Text = MyDevices.Devices(SerNo).Username
        txtPassword.Text = MyDevices.Devices(SerNo).Password

      Case 2  '  Add existing

        txtSerNo.Enabled = False
        cmbType.Enabled = False
        btnComm.Enabled = False
        ' The path is derived from the serial number, e.g. PathData "C:\Data" and serial "123"
        ' give "C:\Data\123".
        txtPath.Tag = GetPath(txtSerNo.Text)
        txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 40)
        chkYearSubFolder.Checked = True
        txtUsername.Text = ""
        txtPassword.Text = ""

    End Select
    EnableButtonOK()

  End Sub

  Private Function GetPath(SerNo As String) As String

    Return MyOptions.PathData & "\" & SerNo

  End Function

  Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

    Dim ftpServer As String = txtFtpServer.Text
    If Not ftpServer.StartsWith("ftp://") Then
      ftpServer = "ftp://" & ftpServer
    End If
    If ftpServer <> "ftp://" AndAlso ftpServer.EndsWith("/") Then
      ftpServer = ftpServer.Substring(0, ftpServer.Length - 1)
    End If

    Dim SerNo As String = txtSerNo.Text

    Select Case Edit

      Case 0 'Add (new device)

        MyDevices.Devices.Add(SerNo, New objMyDevice(cmbType.Text, cmbGroup.SelectedItem.Key, txtDescription.Text, txtLocation.Text, _
          CommPort, txtPath.Tag, chkYearSubFolder.Checked, ftpServer, txtUsername.Text, txtPassword.Text))
        AddListView(SerNo, True)

      Case 1  ' Edit (device selected)

        MyDevices.Devices(SerNo).Type = cmbType.Text
        MyDevices.Devices(SerNo).GroupKey = cmbGroup.SelectedItem.Key
        MyDevices.Devices(SerNo).Description = txtDescription.Text
        MyDevices.Devices(SerNo).Location = txtLocation.Text
        MyDevices.Devices(SerNo).YearSubFolders = chkYearSubFolder.Checked
        MyDevices.Devices(SerNo).CommPort = CommPort
        MyDevices.Devices(SerNo).SelectedPath_Files = txtPath.Tag
        MyDevices.Devices(SerNo).Host = ftpServer
        MyDevices.Devices(SerNo).Username = txtUsername.Text
        MyDevices.Devices(SerNo).Password = txtPassword.Text

        ' Cached last-used credentials are cleared once the username or password differs from
        ' them.
        If MyDevices.Devices(SerNo).Username <> MyDevices.Devices(SerNo).LastUsername Or _
           MyDevices.Devices(SerNo).Password <> MyDevices.Devices(SerNo).LastPassword Then
          MyDevices.Devices(SerNo).LastUsername = ""
          MyDevices.Devices(SerNo).LastPassword = ""
        End If

        MyDevices.Devices(SerNo).Path = txtPath.Tag
        ' The file list is rebuilt and redrawn only when the folder actually changed.
        If MyDevices.Devices(SerNo).SelectedPath_Ftp <> txtPath.Tag Then
          MyDevices.Devices(SerNo).SelectedPath_Ftp = txtPath.Tag
          MyDevices.Devices(SerNo).UpdateFilesOnPC()
          frmMojeNaprave.lstFilesFtp.Refresh()
        End If

        EditListView(SerNo)

      Case 2  ' Add existing (device from folder)

        MyDevices.Devices.Add(SerNo, New objMyDevice(cmbType.Text, cmbGroup.SelectedItem.Key, txtDescription.Text, txtLocation.Text, _
          CommPort, txtPath.Tag, chkYearSubFolder.Checked, ftpServer, txtUsername.Text, txtPassword.Text))
        AddListView(SerNo, True)

    End Select
    ' The save runs after every mode, before the device folder is created from the stored Path.
    MyDevices.SaveXML()
    Datoteka.CreateDirectory(MyDevices.Devices(SerNo).Path)

  End Sub

  Public Sub AddListView(Key As String, Selected As Boolean)

    ' Column order is Description, Location, Type and serial number. Tag holds the key, and the
    ' group comes from GroupKey.
    Dim NewItem As New ListViewItem(MyDevices.Devices(Key).Description)
    NewItem.Tag = Key
    NewItem.ImageKey = MySMA.Devices(MyDevices.Devices(Key).Type).Image
    NewItem.SubItems.Add(MyDevices.Devices(Key).Location)
    NewItem.SubItems.Add(MyDevices.Devices(Key).Type)
    NewItem.SubItems.Add(Key)
    NewItem.Group = lstDevices.Groups(MyDevices.Devices(Key).GroupKey)
    lstDevices.Items.Add(NewItem)
    If Selected Then
      NewItem.Selected = True
    End If

  End Sub

  Private Sub EditListView(Key As String)

    ' Assumes the selected item is still the edited device. The serial column is left alone
    ' because mode 1 disables txtSerNo.
    Dim Item As ListViewItem = lstDevices.SelectedItems(0)
    Item.ImageKey = MySMA.Devices(MyDevices.Devices(Key).Type).Image
    Item.Text = MyDevices.Devices(Key).Description
    Item.SubItems(1).Text = MyDevices.Devices(Key).Location
    Item.SubItems(2).Text = MyDevices.Devices(Key).Type
    Item.Group = lstDevices.Groups(MyDevices.Devices(Key).GroupKey)

  End Sub

  Private Sub txtSerNo_TextChanged(sender As Object, e As EventArgs) Handles txtSerNo.TextChanged

    EnableButtonOK()

  End Sub

  Private Sub txtSerNo_Validating(sender As Object, e As CancelEventArgs) Handles txtSerNo.Validating

    ' Duplicate serial numbers are only rejected when adding a new device; cancelling keeps focus
    ' in the box.
    If Edit = 0 AndAlso MyDevices.Devices.ContainsKey(txtSerNo.Text) Then
      MsgMyDeviceExists()
      e.Cancel = True
    End If

    ' Recomputing here replaces any folder picked with btnPath before the serial box was
    ' validated.
    txtPath.Tag = GetPath(txtSerNo.Text)
    txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 40)

  End Sub

  Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged

    EnableButtonOK()

  End Sub

  Private Sub EnableButtonOK()

    ' Plain Or evaluates every test. The type counts as chosen only when an item index is
    ' selected.
    If Trim(txtDescription.Text) = "" Or Trim(txtSerNo.Text) = "" Or cmbType.SelectedIndex = -1 Then
      OK_Button.Enabled = False
    Else
      OK_Button.Enabled = True
    End If

  End Sub

  Private Sub EnableFTP(ByVal Enabled As Boolean)

    txtFtpServer.Enabled = Enabled
    txtUsername.Enabled = Enabled
    txtPassword.Enabled = Enabled
    GroupBox2.Enabled = Enabled

    Label10.Enabled = Enabled
    Label11.Enabled = Enabled
    Label12.Enabled = Enabled

    If Enabled Then
      If txtFtpServer.Text = "" Then
        txtFtpServer.Text = "ftp://"
      End If
    Else
      txtFtpServer.Text = ""
      txtUsername.Text = ""
      txtPassword.Text = ""
    End If

  End Sub

  Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged

    EnableButtonOK()
    ' With a type selected, that type's FTP_Download flag in MySMA.Devices decides whether the FTP
    ' fields are usable. The lookup is made by the selected item's text.
    If sender.selecteditem Is Nothing Then
      EnableFTP(False)
    Else
      EnableFTP(MySMA.Devices(sender.selecteditem.text).FTP_Download)
    End If

  End Sub

  '*******************************************************************************
  '
  '            BUTTONS FOR CHANGING PATH
  '
  '*******************************************************************************

  Private Sub btnPath_Click(sender As Object, e As EventArgs) Handles btnPath.Click

    SpremeniDir()

  End Sub

  Private Sub SpremeniDir()

    ' The folder dialog starts in the current device folder if it exists, otherwise in the data
    ' root.
    If Directory.Exists(txtPath.Tag) Then
      FolderDialog1.SelectedPath = txtPath.Tag
    Else
      FolderDialog1.SelectedPath = MyOptions.PathData
    End If
    If FolderDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
      txtPath.Tag = FolderDialog1.SelectedPath
      txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 40)
    End If

  End Sub

  '*******************************************************************************
  '
  '            BUTTON FOR SETTING COMMUNICATION PORT
  '
  '*******************************************************************************

  Private Sub btnComm_Click(sender As Object, e As EventArgs) Handles btnComm.Click

    ' EditMainComm is cleared before frmKomunikacija opens. After OK, txtComm is refreshed from
    ' CommPort, which this form reads again.
    Me.Cursor = Windows.Forms.Cursors.WaitCursor
    frmKomunikacija.EditMainComm = False
    If frmKomunikacija.ShowDialog = Windows.Forms.DialogResult.OK Then
      txtComm.Text = CommPort.ToMyString()
    End If
    Me.Cursor = Windows.Forms.Cursors.Default

  End Sub


End Class
