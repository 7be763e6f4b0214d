''' <summary>
''' Finds devices over two channels and keeps what it finds in SearchResults, keyed by serial
''' number. The serial path does two things: with "USB" selected it first tries one direct read, and
''' otherwise or after a failed probe it steps through every speed and parity pair. Each recognised
''' device has its identity, communication, description and location registers read and is reported
''' through NewDeviceFound. DownloadNet later writes changed settings back to one listed device and
''' mirrors them into its entry. The UDP path sends a request to port 33333 and lets an asynchronous
''' receive chain decode replies into the same collection, while AssignIP polls fields that this
''' decoder sets.
''' </summary>
Public Class objExplorer
    ''' <summary>
    ''' Keyed by serial number; holds objPropertiesRS entries from SearchNet or objPropertiesIP
    ''' entries from the UDP decoder, and is cleared at the start of SearchNet and BrowseIP. A
    ''' second Add with the same key throws, so each Add below follows a Clear, a Contains check or
    ''' a Remove.
    ''' </summary>
    Public SearchResults As New Collection

#Region "Events"
    ''' <summary>
    ''' Maximum sets the progress range for the following StatusIncrement events; a finished search
    ''' raises it again with 0 and an empty text.
    ''' </summary>
    Event StatusIni(Maximum As Int16, StatusText As String)
    Event StatusIncrement(ComParam As String, Status As String)
    ''' <summary>
    ''' The last argument is True for serial finds and carries the subnet flag for UDP finds.
    ''' </summary>
    Event NewDeviceFound(Type As String, SerNo As String, SoftVer As String, Description As String, Location As String, ComSetText As String, CollorActive As Boolean)
#End Region

#Region "NetExpl"
    ''' <summary>
    ''' Returns True when the scan runs to its end or a USB device is found, and False only when the
    ''' break flag stops it; results stay in SearchResults and the serial port keeps the speed and
    ''' parity set last.
    ''' </summary>
    Public Function SearchNet() As Boolean
        'Enumerator interfejsa za ComObj'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim SerNo As String = ""
        Dim SoftVer As String = ""
        Dim Vv As String
        Dim OpisTxt As String
        Dim Loc As String
        Dim Response As String
        Dim Type As String
        Dim CommSettValue As objCommSettReg
        Dim Port As Byte = 1
        ' Saved so the USB probe can force CommPonovitev to 1 and put the caller's value back on
        ' both outcomes.
        Dim SavedCommPonovitev As Byte = CommPonovitev
        Dim SpeedItem, ParityItem As Object

        SearchResults.Clear() 'Izprazni
        ' Data bits and stop bits are fixed for every probe; only speed and parity change below.
        MyComm.MSComm.DataBits = 8
        MyComm.MSComm.StopBits = IO.Ports.StopBits.Two
        ' With USB selected one direct read at Speeds(1) and Paritys(1) is tried first; on success
        ' the search ends there and the speed and parity scan is skipped.
        If MyComms.Selected = "USB" Then
            Port = 1
            CommPonovitev = 1
            MyComm.MSComm.BaudRate = MyComms.Speeds(1).Key
            MyComm.MSComm.Parity = MyComms.Paritys(1).Key
            Response = MyComm.ReadBlock(30001, 13)
            Vv = MyComm.DecodeDeviceInfo(Response, SerNo, SoftVer)
            ' A device whose range has Info_Mode 3 is read a second time at 39001 and decoded
            ' again; if that second decode gives "" the device counts as not recognised.
            If Vv <> "" AndAlso MySMA.DevGamas(MySMA.Devices(Vv).Gama).Info_Mode = 3 Then
                Response = MyComm.ReadBlock(39001, 13) '
                Vv = MyComm.DecodeDeviceInfo(Response, SerNo, SoftVer)
            End If
            If Vv <> "" Then 'Prepoznana je bila naprava

                'Ponovno branje komnikacijske hitrosti
                Response = MyComm.ReadBlock(MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Reg(Port), MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Len)
                ' Port is 1 in this branch, so the first Comm_Reg entry of the range is used; the
                ' raw block goes to objCommSettReg with the range's length, type and maximum, and
                ' its GetText output is what NewDeviceFound shows.
                CommSettValue = New objCommSettReg(MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Reg(Port), MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Len, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Type, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Max, Response)

                'Dodajanje v kolekcijo Search Results
                SearchResults.Add(New objPropertiesRS(MyComms.Selected, MyComms.ComObj(MyComms.Selected).Port.Key, Vv, SerNo, SoftVer, CommSettValue), SerNo)


                'Branje reg Description
                If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Reg > 0 Then
                    ' Description and location are optional per range: a register number of 0
                    ' means none and an empty string is reported.
                    OpisTxt = Trim(MyComm.ReadBlock(MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Reg, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Len))
                Else
                    OpisTxt = ""
                End If

                'Branje reg Location
                If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Reg > 0 Then
                    Loc = Trim(MyComm.ReadBlock(MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Reg, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Len))
                Else
                    Loc = ""
                End If

                RaiseEvent NewDeviceFound(Vv, SerNo, SoftVer, OpisTxt, Loc, CommSettValue.GetText(), True)
                RaiseEvent StatusIni(0, "")
                CommPonovitev = SavedCommPonovitev
                Return True
            Else
                CommPonovitev = SavedCommPonovitev
            End If
        End If
        ' One progress step per speed and parity pair, for example 4 speeds and 3 parities give a
        ' maximum of 12, matching one StatusIncrement per inner pass; the product is narrowed to
        ' Int16, so it must stay at or below 32767.
        RaiseEvent StatusIni(MyComms.Speeds.Count * MyComms.Paritys.Count, "")
        For Each SpeedItem In MyComms.Speeds
            For Each ParityItem In MyComms.Paritys
                ' Checked before each pair; a set break flag returns False without the closing
                ' StatusIni(0, "").
                If xb_CommModBus.BrFlag = 1 Then Return False
                Type = SpeedItem.key & ", " & ParityItem.Text
                If MyComm.MSComm.IsOpen Then MyComm.MSComm.Close()
                MyComm.MSComm.BaudRate = SpeedItem.Key
                MyComm.MSComm.Parity = ParityItem.Key
                RaiseEvent StatusIncrement(SpeedItem.Key, Type)

                ' Repeats while NetIskanje(True) returns True, each pass taking the serial number
                ' at xb_CommModBus.NetSN(NetStev); a read that returns nothing leaves the loop and
                ' moves on to the next pair.
                While NetIskanje(True)
                    SerNo = xb_CommModBus.NetSN(NetStev)

                    'Branje RN
                    Response = SNMBread(SerNo, 30001, 13)
                    If Response = "" Then Exit While 'Branja ni bilo mogoče - nejasen problem

                    'Prepoznavanje devices
                    Vv = MyComm.DecodeDeviceInfo(Response, "", SoftVer)
                    If Vv <> "" Then  'Prepoznana je bila naprava
                        If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Info_Mode = 3 Then
                            Response = SNMBread(SerNo, 39001, 13) 'Poskusimo še drug mod
                            Vv = MyComm.DecodeDeviceInfo(Response, "", SoftVer)
                        End If

                        If Vv <> "" Then  'Prepoznana je bila naprava
                            ' Devices already listed are skipped, which avoids a duplicate-key Add
                            ' and a second NewDeviceFound when a device is seen again on a later
                            ' pass or pair.
                            If SearchResults.Contains(SerNo) Then Continue While 'če je v seznamu
                            ' When the range defines an Active_Port register, its one-register
                            ' value decoded by DecodeT1 picks which Comm_Reg entry holds the
                            ' settings; otherwise entry 1 is used.
                            If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Active_Port > 0 Then
                                Port = DecodeT1(SNMBread(SerNo, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Active_Port, 1))
                            Else
                                Port = 1
                            End If

                            'Ponovno branje komnikacijske hitrosti
                            Response = SNMBread(SerNo, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Reg(Port), MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Len)
                            CommSettValue = New objCommSettReg(MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Reg(Port), MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Len, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Type, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Comm_Max, Response)

                            'Dodajanje v kolekcijo Search Results
                            SearchResults.Add(New objPropertiesRS(MyComms.Selected, MyComms.ComObj(MyComms.Selected).Port.Key, Vv, SerNo, SoftVer, CommSettValue), SerNo)

                            'Branje reg Description
                            If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Reg > 0 Then
                                OpisTxt = Trim(SNMBread(SerNo, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Reg, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Desc_Len))
                            Else
                                OpisTxt = ""
                            End If

                            'Branje reg Location
                            If MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Reg > 0 Then
                                Loc = Trim(SNMBread(SerNo, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Reg, MySMA.DevGamas(MySMA.Devices(Vv).Gama).Loc_Len))
                            Else
                                Loc = ""
                            End If

                            RaiseEvent NewDeviceFound(Vv, SerNo, SoftVer, OpisTxt, Loc, CommSettValue.GetText(), True)

                            'Če je komunikacija USB potem koncaj med iskanjem
                            If MyComms.Selected = "USB" Then
                                RaiseEvent StatusIni(0, "")
                                Return True
                            End If
                        End If
                    End If
                End While
            Next
        Next
        RaiseEvent StatusIni(0, "")

        Return True
    End Function

    ''' <summary>
    ''' Writes only the settings whose ShouldSerialize check is true to the device with serial
    ''' number SerNo, using the range found from PropertiesRS.Type: the address first, then speed,
    ''' stop bits and parity in the layout given by Comm_Type, and for any other Comm_Type only the
    ''' address. Each confirmed change becomes the new default on PropertiesRS and on the
    ''' SearchResults entry for SerNo, which must exist or the lookup throws. Returns False at a
    ''' non-zero address write or the first empty readback, leaving earlier changes in place, and
    ''' True otherwise.
    ''' </summary>
    Public Function DownloadNet(ByVal SerNo As String, PropertiesRS As objPropertiesRS) As Boolean
        Dim Type As String = PropertiesRS.Type
        Dim Port As Byte = 1 'Izbira porta
        Dim CommType As Byte
        ' Active_Port selects the Comm_Reg entry as in SearchNet, but here an empty read raises
        ' error 1 instead of falling back to entry 1, so the method ends with an exception.
        If MySMA.DevGamas(MySMA.Devices(Type).Gama).Active_Port > 0 Then
            Dim TempText = SNMBread(SerNo, MySMA.DevGamas(MySMA.Devices(Type).Gama).Active_Port, 1)
            If TempText <> "" Then
                Port = CByte(DecodeT1(TempText))
            Else
                Error 1        'Napaka je nastala med branjem. Zato ni mogoče najti režima komunkacije
            End If
        End If

        Dim Address As String
        CommType = MySMA.DevGamas(MySMA.Devices(Type).Gama).Comm_Type
        Address = MySMA.DevGamas(MySMA.Devices(Type).Gama).Comm_Reg(Port)

        'Code Modbus address OR Serial number
        Dim Res As Byte
        ' For Comm_Type 1 the address is written one register above the communication register,
        ' e.g. "40101" becomes "40102" because the string is converted and added as a number; for
        ' Comm_Type 2 it goes to the communication register itself. A non-zero result from
        ' SNMBwrite counts as failure.
        If PropertiesRS.ShouldSerializeAddress Then
            If CommType = 1 Then Address += 1
            Res = SNMBwrite(SerNo, Address, PropertiesRS.Address)
            If Res = 0 Then
                PropertiesRS.defAddress = PropertiesRS.Address
                PropertiesRS.ResetAddress()
                SearchResults(SerNo).defAddress = PropertiesRS.Address
                SearchResults(SerNo).ResetAddress()
                SearchResults(SerNo).CommSettValue.ModbusAddress = PropertiesRS.Address

                ' When the model defines a SaveCommandReg, 1 is written there after each confirmed
                ' change.
                If MySMA.Devices(Type).SaveCommandReg <> 0 Then SNMBwrite1(SerNo, MySMA.Devices(Type).SaveCommandReg, 1, 60)
            Else
                Return False
            End If
        End If

        Select Case CommType
            Case 1 'New Modbus Type Download
                If PropertiesRS.ShouldSerializeBitRate Or PropertiesRS.ShouldSerializeStopBit Or PropertiesRS.ShouldSerializeParity Then
                    'Obdelava CommType 1
                    Address = MySMA.DevGamas(MySMA.Devices(Type).Gama).Comm_Reg(Port)
                    Dim Parity As Byte, CB As Short, Res1 As String
                    Parity = MyComms.ParityText2Int(PropertiesRS.Parity)
                    ' All three settings are packed into one value CB by Code_Communication1, with
                    ' stop bits passed zero-based (StopBit 2 goes in as 1), and written to one
                    ' register.
                    CB = DecodeSettMeas.Code_Communication1(MyComms.BaudRateText2Int(PropertiesRS.BitRate), CByte(PropertiesRS.StopBit - 1), Parity, 0)
                    SNMBwrite1(SerNo, Address, CB, 10)
                    ' The write goes out on the old line settings; the local port is then closed,
                    ' switched to the new speed, stop bits and parity and reopened, and a
                    ' one-register readback must succeed on the new settings before anything is
                    ' recorded. An empty readback returns False with the local port left on the
                    ' new settings.
                    MyComm.Off_Stop()
                    MyComm.MSComm.BaudRate = CInt(PropertiesRS.BitRate)
                    ' StopBits takes the number directly, so StopBit 1 or 2 becomes StopBits.One
                    ' or Two while the device and CommSettValue hold 0 or 1.
                    MyComm.MSComm.StopBits = CInt(PropertiesRS.StopBit)
                    MyComm.MSComm.Parity = Parity
                    MyComm.On_Start_DownloadNet(PropertiesRS)
                    Res1 = SNMBread(SerNo, Address, 1)
                    If Res1 <> "" Then
                        PropertiesRS.defBitRate = PropertiesRS.BitRate
                        PropertiesRS.ResetBitRate()
                        SearchResults(SerNo).defBitRate = PropertiesRS.BitRate
                        SearchResults(SerNo).ResetBitRate()
                        SearchResults(SerNo).CommSettValue.BaudRate = PropertiesRS.BitRate

                        PropertiesRS.defStopBit = PropertiesRS.StopBit
                        PropertiesRS.ResetStopBit()
                        SearchResults(SerNo).defStopBit = PropertiesRS.StopBit
                        SearchResults(SerNo).ResetStopBit()
                        SearchResults(SerNo).CommSettValue.StopBit = PropertiesRS.StopBit - 1

                        PropertiesRS.defParity = PropertiesRS.Parity
                        PropertiesRS.ResetParity()
                        SearchResults(SerNo).defParity = PropertiesRS.Parity
                        SearchResults(SerNo).ResetParity()
                        SearchResults(SerNo).CommSettValue.Parity = Parity
                        If MySMA.Devices(Type).SaveCommandReg <> 0 Then SNMBwrite1(SerNo, MySMA.Devices(Type).SaveCommandReg, 1, 60)
                    Else
                        Return False
                    End If
                End If
            ' The older layout keeps each setting in its own register after the base: bit rate at
            ' +1, stop bits at +2 and parity at +3, each written, switched, verified and saved on
            ' its own, so a failure part way leaves the earlier settings changed.
            Case 2 'Old Modbus Type Download
                If PropertiesRS.ShouldSerializeBitRate Then
                    SNMBwrite1(SerNo, Address + 1, MyComms.BaudRateText2Int(PropertiesRS.BitRate), 10)
                    MyComm.Off_Stop()
                    MyComm.MSComm.BaudRate = CInt(PropertiesRS.BitRate)
                    MyComm.On_Start_DownloadNet(PropertiesRS)
                    If SNMBread(SerNo, Address, 1) <> "" Then
                        PropertiesRS.defBitRate = PropertiesRS.BitRate
                        PropertiesRS.ResetBitRate()
                        SearchResults(SerNo).defBitRate = PropertiesRS.BitRate
                        SearchResults(SerNo).ResetBitRate()
                        SearchResults(SerNo).CommSettValue.BaudRate = PropertiesRS.BitRate
                        If MySMA.Devices(Type).SaveCommandReg <> 0 Then SNMBwrite1(SerNo, MySMA.Devices(Type).SaveCommandReg, 1, 60)
                    Else
                        Return False
                    End If
                End If

                If PropertiesRS.ShouldSerializeStopBit Then
                    SNMBwrite1(SerNo, Address + 2, PropertiesRS.StopBit - 1, 10)
                    MyComm.Off_Stop()
                    MyComm.MSComm.StopBits = CInt(PropertiesRS.StopBit)
                    MyComm.On_Start_DownloadNet(PropertiesRS)
                    If SNMBread(SerNo, Address, 1) <> "" Then
                        PropertiesRS.defStopBit = PropertiesRS.StopBit
                        PropertiesRS.ResetStopBit()
                        SearchResults(SerNo).defStopBit = PropertiesRS.StopBit
                        SearchResults(SerNo).ResetStopBit()
                        SearchResults(SerNo).CommSettValue.StopBit = PropertiesRS.StopBit - 1
                        If MySMA.Devices(Type).SaveCommandReg <> 0 Then SNMBwrite1(SerNo, MySMA.Devices(Type).SaveCommandReg, 1, 60)
                    Else
                        Return False
                    End If
                End If

                If PropertiesRS.ShouldSerializeParity Then
                    Dim Parity As Byte
                    Parity = MyComms.ParityText2Int(PropertiesRS.Parity)
                    SNMBwrite1(SerNo, Address + 3, Parity, 10)
                    MyComm.Off_Stop()
                    MyComm.MSComm.Parity = Parity
                    MyComm.On_Start_DownloadNet(PropertiesRS)
                    If SNMBread(SerNo, Address, 1) <> "" Then
                        PropertiesRS.defParity = PropertiesRS.Parity
                        PropertiesRS.ResetParity()
                        SearchResults(SerNo).defParity = PropertiesRS.Parity
                        SearchResults(SerNo).ResetParity()
                        SearchResults(SerNo).CommSettValue.Parity = Parity
                        If MySMA.Devices(Type).SaveCommandReg <> 0 Then SNMBwrite1(SerNo, MySMA.Devices(Type).SaveCommandReg, 1, 60)
                    Else
                        Return False
                    End If
                End If
        End Select
        Return True
    End Function
#End Region

#Region "UdpExl"
    ''' <summary>
    ''' Shared between AssignIP and the receive chain: 0 while no answer, 1 or 2 from a reply of the
    ''' MAC being assigned, 255 after a receive failure.
    ''' </summary>
    Private ResponseStatus As Byte
    ''' <summary>
    ''' Compared with the MAC text built by DecodeUdpPocket; BrowseIP clears it, so plain browsing
    ''' never sets a status.
    ''' </summary>
    Private ResponseMac As String
    ''' <summary>
    ''' The values requested by the current AssignIP call, checked against the reply by
    ''' UdpChangeStatus.
    ''' </summary>
    Private reqIpAddress, reqIpPort As String, reqDHCP As Boolean
    ''' <summary>
    ''' Results arrive only through ReceiveCallback, so the method sends the request, keeps the UI
    ''' responsive for about 100 × 15 ms = 1.5 s unless BrFlag is 1, and then closes the client,
    ''' which ends the receive chain.
    ''' </summary>
    Public Function BrowseIP() As Boolean
        SearchResults.Clear()
        Dim UDPremote As Net.IPEndPoint
        Dim NetworkAddress = Net.Dns.GetHostEntry(Net.Dns.GetHostName())
        Dim LocalIP As Net.IPAddress = NetworkAddress.AddressList(0)
        RaiseEvent StatusIni(1, ResLang.GetString("Res13_frmDevices_Browsing") & ": " & LocalIP.ToString)
        UDPremote = New Net.IPEndPoint(Net.IPAddress.Parse(If(My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "BrowseAddress", Nothing), "255.255.255.255")), 33333)
        Dim UdpClient As New Net.Sockets.UdpClient
        Dim randState As New StateObject(UdpClient, New Net.IPEndPoint(Net.IPAddress.Any, 0))

        Dim SendBytes As Byte() = Unicode2BitArray(Chr(0) & Chr(0) & Chr(0) & ChrW(26))
        ResponseStatus = 0 : ResponseMac = ""
        ' The request is sent twice, once on each side of arming the receive.
        UdpClient.Send(SendBytes, SendBytes.Length, UDPremote)
        UdpClient.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), randState)
        Application.DoEvents()
        UdpClient.Send(SendBytes, SendBytes.Length, UDPremote)
        For SecondCount = 1 To 100
            Application.DoEvents()
            Threading.Thread.Sleep(15)
            If BrFlag = 1 Then Exit For
        Next
        UdpClient.Close()
    End Function

    ''' <summary>
    ''' Returns the status from the reply of the device with this MAC once it shows up, 1 when it
    ''' reports the requested values or appears for the first time and 2 when it does not, or 0 when
    ''' nothing arrives within the polling window.
    ''' </summary>
    Public Function AssignIP(ByVal MAC As String, ByVal newIpAddress As String, ByVal newIpPort As String, ByVal DHCP As Boolean) As Byte
        ResponseStatus = 0 : ResponseMac = MAC : reqIpAddress = newIpAddress : reqIpPort = newIpPort : reqDHCP = DHCP
        RaiseEvent StatusIni(1, ResLang.GetString("Res40_Download_Download"))
        Dim SendBytes() As Byte
        Dim cmds(2) As String
        ' Each command starts with three zero characters, the command character and the six MAC
        ' bytes from CodeMAC, and is sent to the browse address.
        Dim header = Chr(0) & Chr(0) & Chr(0) & ChrW(28) & CodeMAC(MAC)

        ' With DHCP the address field is written as 0.0.0.0.
        If DHCP Then newIpAddress = "0.0.0.0"
        Dim newIpAddressBA = "" : Dim newIpAddressTemp = newIpAddress
        ' Builds four characters, one ChrW per pass from IzlusciNiz on a working copy, so
        ' newIpAddress stays intact for the endpoint and state below.
        For i = 0 To 3
            newIpAddressBA &= ChrW(IzlusciNiz(".", newIpAddressTemp))
        Next

        cmds(0) = header & P_MBwriteb(40228, newIpAddressBA)   'Write address
        cmds(1) = header & P_MBwrite(40207, CodeT1(CInt(newIpPort))) 'write portXX
        cmds(2) = header & P_MBwrite(40012, CodeT1(5))           'Save settings

        Dim RemoteIpEndPoint As New Net.IPEndPoint(Net.IPAddress.Parse(If(My.Computer.Registry.GetValue(MyApp.RegKey + "\Options", "BrowseAddress", Nothing), "255.255.255.255")), 33333)
        Dim NetworkAddress = Net.Dns.GetHostEntry(Net.Dns.GetHostName())
        Dim LocalIP As Net.IPAddress = NetworkAddress.AddressList(0)
        Dim UdpClient As New Net.Sockets.UdpClient
        ' Each command is sent twice after 200 ms pauses with a progress-bar repaint, about 1.2 s
        ' for all three, then 20 × 250 ms = 5 s pass before the device is asked for its state.
        For i = 0 To UBound(cmds)
            SendBytes = Unicode2BitArray(cmds(i))
            frmNaprave.Bar1.Refresh() : Threading.Thread.Sleep(200)
            UdpClient.Send(SendBytes, SendBytes.Length, RemoteIpEndPoint)
            frmNaprave.Bar1.Refresh() : Threading.Thread.Sleep(200)
            UdpClient.Send(SendBytes, SendBytes.Length, RemoteIpEndPoint)
        Next
        For i = 1 To 20
            frmNaprave.Bar1.Refresh() : Threading.Thread.Sleep(250)
        Next
        ' With a static address the query goes straight to the new address; with DHCP the new
        ' address is not known here, so the broadcast endpoint is kept.
        If Not DHCP Then RemoteIpEndPoint = New Net.IPEndPoint(Net.IPAddress.Parse(newIpAddress), 33333)
        SendBytes = Unicode2BitArray(Chr(0) & Chr(0) & Chr(0) & ChrW(26))
        Dim randState As New StateObject(UdpClient, New Net.IPEndPoint(Net.IPAddress.Parse(newIpAddress), 0))
        UdpClient.Send(SendBytes, SendBytes.Length, RemoteIpEndPoint)
        UdpClient.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), randState)
        ' Up to 21 one-second passes: a status of 1 or 2 ends the call; 255 means the receive
        ' chain stopped, so a new client is opened, the query resent and the receive rearmed; 0
        ' just resends. The status is checked again after the pause so an answer in the last
        ' second is still returned.
        For i = 0 To 20
            If (ResponseStatus > 0 And ResponseStatus < 255) Then  'Naprava je vrnila vsebino - ni umaknila MAC-ja
                UdpClient.Close()
                Return ResponseStatus
            ElseIf ResponseStatus = 255 Then    'Med sprejemanje je nastala napaka
                ResponseStatus = 0
                UdpClient.Close()
                UdpClient = New Net.Sockets.UdpClient
                randState = New StateObject(UdpClient, New Net.IPEndPoint(Net.IPAddress.Parse(newIpAddress), 0))
                UdpClient.Send(SendBytes, SendBytes.Length, RemoteIpEndPoint)
                UdpClient.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), randState)
            Else
                UdpClient.Send(SendBytes, SendBytes.Length, RemoteIpEndPoint)
            End If
            frmNaprave.Bar1.Refresh() : Threading.Thread.Sleep(1000)
            If (ResponseStatus > 0 And ResponseStatus < 255) Then  'Naprava je vrnila vsebino - ni umaknila MAC-ja
                UdpClient.Close()
                Return ResponseStatus
            End If
        Next
        UdpClient.Close()
        Return 0
    End Function

    ''' <summary>
    ''' Passes each datagram, with the sender filled into e by EndReceive, to DecodeUdpPocket and
    ''' arms the next receive, so one BeginReceive keeps listening until the client is closed.
    ''' Decoding errors are swallowed so one bad datagram does not stop the chain; a failure in
    ''' EndReceive or BeginReceive, including the one after Close, sets ResponseStatus to 255 and
    ''' ends it.
    ''' </summary>
    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
        Dim u As Net.Sockets.UdpClient = CType(ar.AsyncState, StateObject).Client
        Dim e As Net.IPEndPoint = CType(ar.AsyncState, StateObject).EndPoint
        Dim s As New StateObject(u, e)
        Try
            Dim ReceiveBytes() As Byte = u.EndReceive(ar, e)
            Try
                DecodeUdpPocket(e.Address.ToString, ReceiveBytes)
            Catch
            End Try
            u.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), s)
        Catch ex As Exception
            ResponseStatus = 255
            ar = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only datagrams of 104 or 204 bytes whose fourth byte is 0x1B; others are ignored.
    ''' </summary>
    Private Sub DecodeUdpPocket(ByVal RemoteIP As String, ByVal ReceiveBytes() As Byte)
        Dim SerNo As String = "", Ver As String = "", Description = "", Location = "", DHCP As String = ResLang.GetString("Res25_Unknown"), ChangedIP = False, Response As String
        Select Case ReceiveBytes.Length

            Case 104, 204
                If ReceiveBytes(3).ToString("X") = "1B" Then  'Ime privatnega paketi je ok
                    ' Identity fields are taken as characters from fixed offsets, 16 from 28, 8
                    ' from 44 and 2 from 52, and decoded like a serial identity read.
                    Response = BitArray2Unicode(ReceiveBytes, 28, 16) & BitArray2Unicode(ReceiveBytes, 44, 8) & BitArray2Unicode(ReceiveBytes, 52, 2)
                    Dim Vv = MyComm.DecodeDeviceInfo(Response, SerNo, Ver)
                    ' Only the 204-byte reply carries description and location (40 characters
                    ' each) and, in bytes 135-136, the Modbus address (held in DHCP, which goes
                    ' to newModbus). DHCP on shows as a reported address other than the sender's.
                    If ReceiveBytes.Length = 204 Then
                        Description = Trim(BitArray2Unicode(ReceiveBytes, 55, 40))
                        Location = Trim(BitArray2Unicode(ReceiveBytes, 95, 40))
                        DHCP = DecodeT1(BitArray2Unicode(ReceiveBytes, 135, 2))
                    End If

                    Dim ComSettValue As objPropertiesIP, IpAddress As String, IpPort As String, macAddress As String
                    ' Bytes 4 to 7 give the address the device reports; when it differs from the
                    ' sender's address ChangedIP is set, and the sender's address is what gets
                    ' stored.
                    IpAddress = ReceiveBytes(4).ToString & "." & ReceiveBytes(5).ToString & "." & ReceiveBytes(6).ToString & "." & ReceiveBytes(7).ToString
                    If IpAddress <> RemoteIP Then ChangedIP = True
                    IpAddress = RemoteIP
                    ' Little-endian port: bytes 246 and 1 give 246 + 1 × 256 = 502.
                    IpPort = ReceiveBytes(26) + ReceiveBytes(27) * 256
                    ' Two-digit hex groups of bytes 20 to 25 joined by "-"; ResponseMac must be in
                    ' this form for AssignIP to get a status.
                    macAddress = CodeHex(ReceiveBytes(20), 2, "") & "-" & CodeHex(ReceiveBytes(21), 2, "") & "-" & CodeHex(ReceiveBytes(22), 2, "") & "-" & CodeHex(ReceiveBytes(23), 2, "") & "-" & CodeHex(ReceiveBytes(24), 2, "") & "-" & CodeHex(ReceiveBytes(25), 2, "")
                    ComSettValue = New objPropertiesIP(Vv, SerNo, Ver, IpAddress, ChangedIP, IpPort, macAddress, DHCP)


                    Dim MyIPName As String = ""

                    ComSettValue.IsOnSubnet = True
                    If MyIPName <> "" Then ComSettValue.IsOnSubnet = IsIpAddressOnSubnet1(IpAddress, MyIPName)


                    ' A repeated reply replaces the stored entry, so SearchResults holds the
                    ' latest reply per serial number; the status changes only when the MAC matches
                    ' the one being assigned, a listed device being compared with the request and
                    ' a new one counting as 1.
                    If SearchResults.Contains(SerNo) Then
                        SearchResults.Remove(SerNo)
                        If ResponseMac = macAddress Then ResponseStatus = UdpChangeStatus(ComSettValue)
                    ElseIf ResponseMac = macAddress Then
                        ResponseStatus = 1
                    End If
                    SearchResults.Add(ComSettValue, SerNo)
                    RaiseEvent NewDeviceFound(Vv, SerNo, Ver, Description, Location, ComSettValue.ToString(), ComSettValue.IsOnSubnet)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' With DHCP requested the address is not compared, since the device chooses it; otherwise DHCP
    ''' flag, port and address must all match for 1, and any difference gives 2.
    ''' </summary>
    Private Function UdpChangeStatus(ByVal Properties As objPropertiesIP) As Byte
        If reqDHCP Then
            If reqDHCP = Properties.DHCP And reqIpPort = Properties.IpPort Then
                Return 1 'Isto zahtevana vrednost na napravi
            Else
                Return 2 'Ta vrednost ni bila spremenjena
            End If
        Else
            If reqDHCP = Properties.DHCP And reqIpPort = Properties.IpPort And reqIpAddress = Properties.IpAddress Then
                Return 1 'Isto zahtevana vrednost na napravi
            Else
                Return 2 'Ta vrednost ni bila spremenjena
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a MAC like "00-1A-2B-3C-4D-5E" into six characters, one per hex group via
    ''' Val("&amp;H..."), e.g. "2B" gives ChrW(43). A "-" is appended so the last group ends like
    ''' the others; any exception yields "".
    ''' </summary>
    Private Function CodeMAC(ByVal MAC As String) As String
        Dim temp1 As String = "", i As Byte, temp2 As String

        MAC &= "-"
        Try
            For i = 0 To 5
                temp2 = IzlusciNiz("-", MAC)
                temp1 &= ChrW(Val("&H" & temp2))
            Next
            Return temp1
        Catch
            Return ""
        End Try
    End Function
#End Region

End Class
