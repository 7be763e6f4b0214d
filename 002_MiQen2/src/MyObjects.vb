' Keeps the connection settings for talking to a device and the TCP link used for the IP
' connection. objEthernetPort opens a TCP socket and sends byte blocks. After the first send that
' follows a connect, it runs a self-rearming asynchronous receive that hands each chunk, converted
' to text, to EthernetDataArrival. CommPortColl fills keyed lists of choices and loads one
' settings object per connection type from the registry under the Comm subkey. It also keeps the
' favorites drop-down on MDIForm1 in step with the current selection. LoadConstants must fill the
' choice lists before any registry read, because stored values are resolved against those lists by
' key.
Option Explicit On

Imports System.Net.Sockets
Imports System.IO.Ports
Imports DbHelper.DbHelperMSSQL
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.SqlTypes


''' <summary>Objekt za EhternetPort.</summary>
Public Class objEthernetPort

  ''' <summary>
  ''' Each BeginReceive asks for at most this many bytes.
  ''' </summary>
  Const BufferSize As Int16 = 1050
  Private MySocket As Socket
  Private IpAddr As String
  Private Port As Integer
  Private Buffer(BufferSize) As Byte
  Private ProtocolKey As Byte
  ''' <summary>
  ''' True after Connect until the first successful SendData, which is the only place outside
  ''' ReceiveData that starts receiving.
  ''' </summary>
  Private FirstPocket As Boolean = True

  Public Sub Connect(ByVal MyIpAddress As String, ByVal MyPort As Integer)
    IpAddr = MyIpAddress
    Port = MyPort
    IPrec = ""
    ' StevTim starts at -20 and drops by 20 per unit of IP_Delay, so IP_Delay "3" gives -20 - 60 =
    ' -80. An empty IP_Delay is stored as 0 first so the product is a number.
    StevTim = -20
    If MyComms.ComObj("IP").IP_Delay = "" Then MyComms.ComObj("IP").IP_Delay = 0
    StevTim -= (MyComms.ComObj("IP").IP_Delay * 20)

    MySocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    ' The protocol key is copied at connect time, so later changes to the IP settings do not reach
    ' an open link.
    ProtocolKey = MyComms.ComObj("IP").IP_Protocol.Key
    ' A failed connect is swallowed and FirstPocket keeps its earlier value; a later SendData on
    ' the unconnected socket throws inside its own Try and returns.
    Try
      MySocket.Connect(MyIpAddress, MyPort)
      FirstPocket = True
    Catch ex As Exception
    End Try
  End Sub

  Public Sub SendData(ByVal DataBytes() As Byte)
    Try
      MySocket.Send(DataBytes)

      Dim MyCallBack As New AsyncCallback(AddressOf ReceiveData)
      ' Only the first send after a connect starts the receive loop; later receives are armed by
      ' ReceiveData, so one read into Buffer stays pending at a time.
      If FirstPocket = True Then MySocket.BeginReceive(Buffer, 0, BufferSize, SocketFlags.None, MyCallBack, MySocket)
    Catch ex As Exception
      ' FirstPocket is left unchanged on failure, so the next send tries again to start the
      ' receive loop.
      Exit Sub
    End Try
    FirstPocket = False
  End Sub

  Private Sub ReceiveData(ByVal pIAsyncResult As IAsyncResult)


    Try
      ' Close sets MySocket to Nothing, so a callback that completes after Close stops here.
      If IsNothing(MySocket) Then Exit Sub
      Dim ReceivedBytes As Integer
      ReceivedBytes = MySocket.EndReceive(pIAsyncResult)

      ' Zero bytes means the peer closed the connection, and the loop ends without re-arming.
      If ReceivedBytes > 0 Then
        ' Only the ReceivedBytes bytes at the start of Buffer are converted, so leftovers from a
        ' longer earlier chunk are ignored.
        EthernetDataArrival(BitArray2Unicode(Buffer, 0, ReceivedBytes))
      Else
        Exit Sub
      End If

      Dim MyCallBack As New AsyncCallback(AddressOf ReceiveData)
      MySocket.BeginReceive(Buffer, 0, BufferSize, SocketFlags.None, MyCallBack, MySocket)

    Catch ex As Exception
    End Try
  End Sub

  Public Sub Close()
    Try
      ' A repeated Close returns here because the first one cleared MySocket.
      If IsNothing(MySocket) Then Exit Sub
      If MySocket.Connected Then MySocket.Shutdown(SocketShutdown.Both)
      MySocket.Close()
      MySocket = Nothing
    Catch ex As Exception
    End Try
  End Sub

End Class

''' <summary>
''' Choice lists of ComboItem keyed by their key text, plus ComObj holding one settings object per
''' connection type keyed by the type key; the Collections are 1-based.
''' </summary>
Public Class CommPortColl
  Public ComObj As New Collection
  Public Names As New Collection
  Public Ports As New Collection
  Public Speeds As New Collection
  Public Paritys As New Collection
  Public DataBits As New Collection
  Public StopBits As New Collection
  Public IP_Protocols As New Collection
  Public LPR_Devices As New Collection

  Private objSelected As String
  ''' <summary>
  ''' Setting the value disables the search button on frmNaprave for IP, LPR and FLAG and enables it
  ''' for every other value.
  ''' </summary>
  Public Property Selected() As String    'Izbrana naprava
    Get
      Return objSelected
    End Get
    Set(ByVal value As String)
      objSelected = value
      If value = "IP" Or value = "LPR" Or value = "FLAG" Then
        frmNaprave.cmdSearch.Enabled = False
      Else
        frmNaprave.cmdSearch.Enabled = True
      End If
    End Set
  End Property

  Private objDeviceAddress As String      'Nastavljen naslov naprave
  Public Property DeviceAddress() As String
    Get
      Return objDeviceAddress
    End Get
    Set(ByVal value As String)
      objDeviceAddress = value
    End Set
  End Property

  Public Sub LoadConstants()
    Names.Add(New ComboItem("RS", ResLang.GetString("Res22_Frm_Comm_02")), "RS")
    Names.Add(New ComboItem("IP", ResLang.GetString("Res22_Frm_Comm_03")), "IP")
    Names.Add(New ComboItem("USB", ResLang.GetString("Res22_Frm_Comm_04")), "USB")
    Names.Add(New ComboItem("IR", ResLang.GetString("Res22_Frm_Comm_05")), "IR")
    Names.Add(New ComboItem("LPR", ResLang.GetString("Res22_Frm_Comm_06")), "LPR")
    Names.Add(New ComboItem("FLAG", ResLang.GetString("Res22_Frm_Comm_07")), "FLAG")

    ' COM1 to COM32 are always listed, so a stored port key resolves even when that port is
    ' absent.
    For i = 1 To 32
      Ports.Add(New ComboItem("COM" & i, ResLang.GetString("Res22_Frm_Comm_20") & i), "COM" & i)
    Next
    ' Then the ports the system names otherwise (under Mono /dev/ttyS0, /dev/ttyUSB0, ...).
    For Each Name As String In IO.Ports.SerialPort.GetPortNames()
      ' Contains checks the collection key, so a system name such as COM3 is not added a second
      ' time.
      If Not Ports.Contains(Name) Then Ports.Add(New ComboItem(Name, Name), Name)
    Next

    Speeds.Add(New ComboItem(115200, 115200), "115200")
    Speeds.Add(New ComboItem(57600, 57600), "57600")
    Speeds.Add(New ComboItem(38400, 38400), "38400")
    Speeds.Add(New ComboItem(19200, 19200), "19200")
    Speeds.Add(New ComboItem(9600, 9600), "9600")
    Speeds.Add(New ComboItem(4800, 4800), "4800")
    Speeds.Add(New ComboItem(2400, 2400), "2400")
    Speeds.Add(New ComboItem(1200, 1200), "1200")

    Paritys.Add(New ComboItem("0", ResLang.GetString("Res22_Frm_Comm_30")), "0")
    Paritys.Add(New ComboItem("1", ResLang.GetString("Res22_Frm_Comm_31")), "1")
    Paritys.Add(New ComboItem("2", ResLang.GetString("Res22_Frm_Comm_32")), "2")

    DataBits.Add(New ComboItem("8", "8"), "8")
    DataBits.Add(New ComboItem("7", "7"), "7")

    StopBits.Add(New ComboItem("1", "1"), "1")
    StopBits.Add(New ComboItem("2", "2"), "2")


    ' These two lists are added without keys, unlike the ones above.
    IP_Protocols.Add(New ComboItem("1", ResLang.GetString("Res22_Frm_Comm_40")))
    IP_Protocols.Add(New ComboItem("2", ResLang.GetString("Res22_Frm_Comm_41")))

    LPR_Devices.Add(New ComboItem("1", ResLang.GetString("Res22_Frm_Comm_50")))
    LPR_Devices.Add(New ComboItem("2", ResLang.GetString("Res22_Frm_Comm_51")))


    ' Reads the registry settings of each of the first MaxComs connection types into ComObj under
    ' that type's key.
    For i = 1 To MaxComs
      MyComms.ComObj.Add(ReadRegisterComm(MyComms.Names(i)), MyComms.Names(i).Key)
    Next

    ' GetValue returns the default when only the value is missing, but Nothing when the Comm key
    ' itself is absent, hence the extra check.
    MyComms.Selected = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm", "SelectedComm", "RS")
    If IsNothing(MyComms.Selected) Then MyComms.Selected = "RS"
    MyComms.DeviceAddress = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm", "DeviceAddress", "33")
    If IsNothing(MyComms.DeviceAddress) Then MyComms.DeviceAddress = "33"
  End Sub

  Public Sub FavoritesRead(ByRef cmbFavorites As ToolStripItem)

    Dim c As New FavCommPortObj
    Dim CaO As New CommPortobjClone
    Dim FavCo As New FavCommPortObjClone


    ' Val("") is 0, so with no FavCount stored the loop does not run.
    Dim FavCount As Int16 = Val(My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm", "FavCount", ""))
    Dim i As Integer
    For i = 1 To FavCount
      ' Names(1) only fills the argument; with a favorite index, ReadRegisterComm takes the type
      ' stored under Fav#i. Both objects are cloned because c is reused on every pass.
      c.CommPort = CaO.Clone(ReadRegisterComm(MyComms.Names(1), i))
      c.DeviceDescription = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\Fav#" & i, "Description", "")
      MDIForm1.cmbFavorites.Items.Add(FavCo.Clone(c))
    Next
  End Sub

  Public Sub FavoritesRefresh(ByRef cmbFavorites As ToolStripItem)
    Dim ActualCommPort As String
    Dim FavItemCommPort As String
    Dim d As New FavCommPortObj
    Dim f As New FavCommPortObj
    Dim i As Byte
    Dim CaO As New CommPortobjClone

    ' Works on a clone, so setting DeviceAddress leaves the ComObj entry unchanged.
    d.CommPort = CaO.Clone(MyComms.ComObj(MyComms.Selected))
    d.CommPort.DeviceAddress = MyComms.DeviceAddress

    For i = 1 To MDIForm1.cmbFavorites.Items.Count
      f.CommPort = CaO.Clone(MDIForm1.cmbFavorites.Items(i - 1).CommPort)
      ActualCommPort = d.CommPort.ToString
      FavItemCommPort = f.CommPort.ToString
      ' Settings match when their ToString texts are equal. For example, with items A, B, C and
      ' current settings equal to C, the result is C, A, B, and C's description is kept.
      If ActualCommPort = FavItemCommPort Then
        d.DeviceDescription = MDIForm1.cmbFavorites.Items(i - 1).DeviceDescription
        MDIForm1.cmbFavorites.Items.RemoveAt(i - 1)
        MDIForm1.cmbFavorites.Items.Insert(0, d)
        ' The flag is lowered only while SelectedIndex is set, and is restored right after.
        MDIForm1.RefreshFavorites = False
        MDIForm1.cmbFavorites.SelectedIndex = 0
        MDIForm1.RefreshFavorites = True
        Exit Sub
      End If
    Next

    d.DeviceDescription = ResLang.GetString("Res13_frmDevices_00")
    MDIForm1.cmbFavorites.Items.Insert(0, d)
    MDIForm1.RefreshFavorites = False
    MDIForm1.cmbFavorites.SelectedIndex = 0
    MDIForm1.RefreshFavorites = True
    ' A new entry can push the list to 33 items; dropping the last one keeps at most 32.
    If MDIForm1.cmbFavorites.Items.Count = 33 Then
      MDIForm1.cmbFavorites.Items.RemoveAt(32)
    End If

  End Sub

  Private Function ReadRegisterComm(ByVal CommType As ComboItem, Optional ByVal Favorites As Byte = 0) As CommPortObj

    Dim d As New CommPortObj
    Dim keyName As String

    If Favorites = 0 Then
      keyName = CommType.Key
    Else
      keyName = "Fav#" & Favorites
      ' Favorites store their own type and address under Fav#n, whereas per-type keys take the
      ' type from the key name.
      CommType = GetComboObject(MyComms.Names, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "Type", Nothing))
      d.DeviceAddress = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "Address", "")
    End If

    d.Type = CommType
    ' Each choice is looked up by its stored key; a missing value is passed on as Nothing.
    d.Port = GetComboObject(MyComms.Ports, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "Port", Nothing))
    d.LPR_Device = GetComboObject(MyComms.LPR_Devices, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "LPR_Device", Nothing))
    d.Speed = GetComboObject(MyComms.Speeds, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "Speed", Nothing))
    d.Parity = GetComboObject(MyComms.Paritys, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "Parity", Nothing))
    d.DataBit = GetComboObject(MyComms.DataBits, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "DataBit", Nothing))
    d.StopBit = GetComboObject(MyComms.StopBits, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "StopBit", Nothing))
    d.IP_Protocol = GetComboObject(MyComms.IP_Protocols, My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Protocol", Nothing))

    ' IP fields are plain text and default to an empty string.
    d.IP_Address = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Address", "")
    d.IP_Port = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Port", "")
    d.IP_Delay = My.Computer.Registry.GetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Delay", "")

    Return d

  End Function

  Public Sub SaveRegisterComm(ByVal CommPortSetting As CommPortObj, Optional ByVal Favorites As Byte = 0)
    Dim keyName As String
    If Favorites = 0 Then
      keyName = CommPortSetting.Type.Key
    Else
      keyName = "Fav#" & Favorites

      ' Type and Address are written only for favorites, matching what ReadRegisterComm reads
      ' back.
      If Not IsNothing(CommPortSetting.Type) Then
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "Type", CStr(CommPortSetting.Type.Key))
      End If
      If CommPortSetting.DeviceAddress <> "" Then
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "Address", CommPortSetting.DeviceAddress)
      End If

    End If


    ' Only set or non-empty fields are written, so a cleared field leaves the value already stored
    ' in the registry.
    If Not IsNothing(CommPortSetting.Port) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "Port", CStr(CommPortSetting.Port.Key))
    End If
    If Not IsNothing(CommPortSetting.LPR_Device) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "LPR_Device", CStr(CommPortSetting.LPR_Device.Key))
    End If
    If Not IsNothing(CommPortSetting.Speed) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "Speed", CStr(CommPortSetting.Speed.Key))
    End If
    If Not IsNothing(CommPortSetting.Parity) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "Parity", CStr(CommPortSetting.Parity.Key))
    End If
    If Not IsNothing(CommPortSetting.DataBit) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "DataBit", CStr(CommPortSetting.DataBit.Key))
    End If
    If Not IsNothing(CommPortSetting.StopBit) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "StopBit", CStr(CommPortSetting.StopBit.Key))
    End If
    If Not IsNothing(CommPortSetting.IP_Protocol) Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Protocol", CStr(CommPortSetting.IP_Protocol.Key))
    End If
    If CommPortSetting.IP_Address <> "" Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Address", CommPortSetting.IP_Address)
    End If
    If CommPortSetting.IP_Port <> "" Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Port", CommPortSetting.IP_Port)
    End If
    If CommPortSetting.IP_Delay <> "" Then
      My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm\" & keyName, "IP_Delay", CommPortSetting.IP_Delay)
    End If

  End Sub

  ''' <summary>
  ''' Compares each parity item's ToString with Text and returns its key as a Byte; key "1" gives 1.
  ''' No match gives 0, the same as the first item's key.
  ''' </summary>
  Public Function ParityText2Int(ByVal Text As String) As Byte
    For Each p In Paritys
      If p.ToString = Text Then
        Return p.Key
      End If
    Next
    Return 0
  End Function

  ''' <summary>
  ''' Searches the combo settings stored under "cbx_ComBaud" by their Value.Text and returns the
  ''' matching key, or 0 when none matches.
  ''' </summary>
  Public Function BaudRateText2Int(ByVal Text As String) As Byte
    For Each co In MySMA.ComboSettings("cbx_ComBaud")
      If co.Value.Text = Text Then
        Return co.key
      End If
    Next
    Return 0
  End Function

End Class
