' Keeps the user's device list in an XML file and mirrors it in the Devices and Groups
' dictionaries and in the devices ListView. ReadMyDevicesXML rebuilds each device and its
' CommPortObj from Group and Device elements. SaveXML writes the same layout back through a
' temporary file, so the Comm fields it writes are exactly what loading expects. RefreshComm
' copies the selected list item's port settings into the global MyComms and then starts a
' communication refresh. Download times are stored as whole milliseconds since 1970.
Imports System.IO
Imports System.Xml
Public Class objMyDevices
    Public Devices As New Dictionary(Of String, objMyDevice)
    Public Groups As New Dictionary(Of String, String)
    Public SelectedDevice As objMyDevice = Nothing
    Public ActiveDeviceOnComm As New objActiveDeviceOnComm
    ''' <summary>
    ''' Bound to the form's ListView when this object is created. Loading and RefreshComm both work
    ''' through it.
    ''' </summary>
    Private lstDevices As ListView = frmMojeNaprave.lstDevices
    Public Sub ReadMyDevicesXML()
        ' A missing file simply leaves the device list empty.
        If File.Exists(MyApp.MyDevicesFileName) = False Then Exit Sub
        Dim documentXml As New System.Xml.XmlDocument
        ' Redrawing is held off while items are added. EndUpdate sits after the Try block, so it
        ' runs even when loading fails.
        lstDevices.BeginUpdate()
        Try
            documentXml.Load(MyApp.MyDevicesFileName)
            Dim nodeXmlList As XmlNodeList = documentXml.SelectNodes("MyDevices")
            ' Walks the children of the first MyDevices element. Any error, including a missing
            ' root or absent child element, shows a message box and keeps whatever groups and
            ' devices were added before it.
            For Each Node As XmlNode In nodeXmlList(0)
                Select Case Node.Name
                    Case "Group" 'NODE DOCUMENT
                        ' A repeated group ID makes Add throw and ends the load at that point.
                        MyDevices.Groups.Add(Node("ID").InnerText, Node("Name").InnerText)
                        lstDevices.Groups.Add(New ListViewGroup(Node("ID").InnerText, Node("Name").InnerText))

                    Case "Device" 'NODE DOCUMENT
                        ' lokalne spremenljivke
                        Dim MyCommPort As New CommPortObj

                        For Each cNode As XmlNode In Node
                            If cNode.Name = "Comm" Then
                                ' A Comm element needs twelve children, the count SaveXML writes.
                                ' A shorter element is skipped and the port keeps its initial
                                ' values.
                                If cNode.ChildNodes.Count < 12 Then
                                    Continue For
                                End If
                                MyCommPort.DeviceAddress = cNode("DeviceAddress").InnerText
                                MyCommPort.Type = GetComboObject(MyComms.Names, cNode("Type").InnerText)
                                MyCommPort.Port = GetComboObject(MyComms.Ports, cNode("Port").InnerText)
                                ' An empty Speed means no speed was chosen, which matches SaveXML
                                ' writing "" when Speed is Nothing.
                                If cNode("Speed").InnerText = "" Then
                                    MyCommPort.Speed = Nothing
                                Else
                                    MyCommPort.Speed = GetComboObject(MyComms.Speeds, cNode("Speed").InnerText)
                                End If
                                MyCommPort.Parity = GetComboObject(MyComms.Paritys, cNode("Parity").InnerText)
                                MyCommPort.DataBit = GetComboObject(MyComms.DataBits, cNode("DataBit").InnerText)
                                MyCommPort.StopBit = GetComboObject(MyComms.StopBits, cNode("StopBit").InnerText)

                                MyCommPort.LPR_Device = GetComboObject(MyComms.LPR_Devices, cNode("LPR_Device").InnerText)
                                MyCommPort.IP_Protocol = GetComboObject(MyComms.IP_Protocols, cNode("IP_Protocol").InnerText)

                                MyCommPort.IP_Address = cNode("IP_Address").InnerText
                                MyCommPort.IP_Port = cNode("IP_Port").InnerText
                                MyCommPort.IP_Delay = cNode("IP_Delay").InnerText

                            End If
                        Next

                        ' SubYear text such as True or False is converted to the Boolean
                        ' parameter, and Pwd is Base64-decoded to undo SaveXML's encoding.
                        Dim NewDevice As New objMyDevice(Node("Type").InnerText, _
                                      Node("Group").InnerText, _
                                      Node("Desc").InnerText, _
                                      Node("Loc").InnerText, _
                                      MyCommPort, _
                                      Node("Path").InnerText, _
                                       Node("SubYear").InnerText, _
                                      Node("Host").InnerText, _
                                      Node("User").InnerText, _
                                      Base64Decode(Node("Pwd").InnerText))
                        ' LastDate holds milliseconds since 1970 and must parse as a whole number.
                        NewDevice.LastDownloadTime = UnixDate2Date(CLng(Node("LastDate").InnerText))
                        Dim MyKey As String = Node("Key").InnerText

                        ' A repeated device key makes Add throw and stops the load. The key is
                        ' then used to add the device's entry to the list.
                        MyDevices.Devices.Add(MyKey, NewDevice)
                        frmMyNewDevice.AddListView(MyKey, False)


                End Select

            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        lstDevices.EndUpdate()
        documentXml = Nothing
    End Sub

    Public Sub SaveXML()
        Dim xmlWriterSettings As New Xml.XmlWriterSettings()
        xmlWriterSettings.Indent = True
        Try
            ' Writes to a temporary file first and copies it over the real file only after the
            ' writer has closed without error. A failure while writing therefore leaves the
            ' existing device file as it was.
            Dim tmpFileName As String = MyApp.MyDevicesFileName & ".tmp"
            Using xmlWriter As XmlWriter = xml.XmlWriter.Create(tmpFileName)
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("MyDevices")

                For Each kvp As KeyValuePair(Of String, String) In MyDevices.Groups
                    xmlWriter.WriteStartElement("Group")
                    xmlWriter.WriteElementString("ID", kvp.Key)
                    xmlWriter.WriteElementString("Name", kvp.Value)
                    xmlWriter.WriteEndElement()
                Next
                For Each kvp As KeyValuePair(Of String, objMyDevice) In MyDevices.Devices
                    xmlWriter.WriteStartElement("Device")
                    xmlWriter.WriteElementString("Key", kvp.Key)
                    xmlWriter.WriteElementString("Type", kvp.Value.Type)
                    xmlWriter.WriteElementString("Group", kvp.Value.GroupKey)
                    xmlWriter.WriteElementString("Desc", kvp.Value.Description)
                    xmlWriter.WriteElementString("Loc", kvp.Value.Location)
                    xmlWriter.WriteElementString("Path", kvp.Value.Path)
                    ' The Boolean is written as text, which the constructor call in
                    ' ReadMyDevicesXML converts back.
                    xmlWriter.WriteElementString("SubYear", kvp.Value.YearSubFolders)
                    xmlWriter.WriteElementString("Host", kvp.Value.Host)
                    ' Stored as milliseconds since 1970. A never-set LastDownloadTime, which is
                    ' DateTime's default, is written as a negative count.
                    xmlWriter.WriteElementString("LastDate", Date2UnixDate(kvp.Value.LastDownloadTime))

                    xmlWriter.WriteElementString("User", kvp.Value.Username)
                    ' The password is stored Base64-encoded, not as plain text.
                    xmlWriter.WriteElementString("Pwd", Base64Encode(kvp.Value.Password))


                    ' Exactly twelve child elements follow, in the order and with the names
                    ' ReadMyDevicesXML reads, which meets its minimum-count check.
                    xmlWriter.WriteStartElement("Comm")
                    xmlWriter.WriteElementString("DeviceAddress", kvp.Value.CommPort.DeviceAddress)
                    ' Unlike the other combo fields, Type is written without a Nothing check. A
                    ' port with no Type raises an error that is reported, and the real file stays
                    ' unchanged.
                    xmlWriter.WriteElementString("Type", kvp.Value.CommPort.Type.Key)
                    ' An unset combo value is written as an empty string. On reading, only Speed
                    ' turns "" back into Nothing; the others go through GetComboObject.
                    If IsNothing(kvp.Value.CommPort.Port) Then xmlWriter.WriteElementString("Port", "") Else xmlWriter.WriteElementString("Port", kvp.Value.CommPort.Port.Key)
                    If IsNothing(kvp.Value.CommPort.Speed) Then xmlWriter.WriteElementString("Speed", "") Else xmlWriter.WriteElementString("Speed", kvp.Value.CommPort.Speed.Key)
                    If IsNothing(kvp.Value.CommPort.Parity) Then xmlWriter.WriteElementString("Parity", "") Else xmlWriter.WriteElementString("Parity", kvp.Value.CommPort.Parity.Key)
                    If IsNothing(kvp.Value.CommPort.DataBit) Then xmlWriter.WriteElementString("DataBit", "") Else xmlWriter.WriteElementString("DataBit", kvp.Value.CommPort.DataBit.Key)
                    If IsNothing(kvp.Value.CommPort.StopBit) Then xmlWriter.WriteElementString("StopBit", "") Else xmlWriter.WriteElementString("StopBit", kvp.Value.CommPort.StopBit.Key)

                    If IsNothing(kvp.Value.CommPort.LPR_Device) Then xmlWriter.WriteElementString("LPR_Device", "") Else xmlWriter.WriteElementString("LPR_Device", kvp.Value.CommPort.LPR_Device.Key)
                    If IsNothing(kvp.Value.CommPort.IP_Protocol) Then xmlWriter.WriteElementString("IP_Protocol", "") Else xmlWriter.WriteElementString("IP_Protocol", kvp.Value.CommPort.IP_Protocol.Key)

                    xmlWriter.WriteElementString("IP_Address", kvp.Value.CommPort.IP_Address)
                    xmlWriter.WriteElementString("IP_Port", kvp.Value.CommPort.IP_Port)
                    xmlWriter.WriteElementString("IP_Delay", kvp.Value.CommPort.IP_Delay)
                    xmlWriter.WriteEndElement()

                    xmlWriter.WriteEndElement()
                Next
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
            End Using
            ' Overwrites the real file with the finished temporary copy, then removes the copy.
            File.Copy(tmpFileName, MyApp.MyDevicesFileName, True)
            File.Delete(tmpFileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Public Sub RefreshComm()
        ' Works on the first selected list item only. With nothing selected it does nothing.
        If lstDevices.SelectedItems.Count = 0 Then Exit Sub
        ' The list item's Tag holds the device's key in Devices.
        Dim SelectedIndex As String = lstDevices.SelectedItems(0).Tag
        Dim MyCOMM As CommPortObj = MyDevices.Devices(SelectedIndex).CommPort
        ' A device with no address set leaves the current communication settings untouched.
        If MyCOMM.DeviceAddress Is Nothing Then Exit Sub

        ' Only the settings that apply to the selected type are copied below. An unmatched type
        ' copies none of them but still sets the address.
        MyComms.Selected = MyCOMM.Type.Key

        Select Case MyComms.Selected

            Case "RS"
                MyComms.ComObj("RS").Port = MyCOMM.Port
                MyComms.ComObj("RS").Speed = MyCOMM.Speed
                MyComms.ComObj("RS").Parity = MyCOMM.Parity
                MyComms.ComObj("RS").DataBit = MyCOMM.DataBit
                MyComms.ComObj("RS").StopBit = MyCOMM.StopBit
            Case "IP"
                MyComms.ComObj("IP").IP_Protocol = MyCOMM.IP_Protocol
                MyComms.ComObj("IP").IP_Address = MyCOMM.IP_Address
                MyComms.ComObj("IP").IP_Port = MyCOMM.IP_Port
                MyComms.ComObj("IP").IP_Delay = MyCOMM.IP_Delay

            Case "USB"
                MyComms.ComObj("USB").Port = MyCOMM.Port

            Case "IR"
                MyComms.ComObj("IR").Port = MyCOMM.Port

            Case "LPR"
                MyComms.ComObj("LPR").Port = MyCOMM.Port

            Case "FLAG"
                MyComms.ComObj("FLAG").Port = MyCOMM.Port
                MyComms.ComObj("FLAG").Speed = MyCOMM.Speed

        End Select
        ' The address is set, and shown in the MDI form, only after the port settings are in
        ' place, because CommPrenosMDI and RefreshCommunication run last.
        MyComms.DeviceAddress = MyCOMM.DeviceAddress

        MDIForm1.txtAddress.Text = MyComms.DeviceAddress
        CommPrenosMDI()
        RefreshCommunication("RefreshButton", True, "")
    End Sub

    Private Function Date2UnixDate(ByVal MyDate As DateTime) As Long
        ' Counts from midnight, 1 January 1970, ignoring the DateTime's Kind. One day after that
        ' point gives 86,400,000. The Double result is converted to Long on return.
        Return (MyDate - New DateTime(1970, 1, 1, 0, 0, 0)).TotalMilliseconds
    End Function
    Private Function UnixDate2Date(ByVal UnixDate As Long) As DateTime
        ' Inverse of Date2UnixDate: a stored 86,400,000 comes back as one day after the same
        ' starting point.
        Return New DateTime(1970, 1, 1, 0, 0, 0, 0).AddMilliseconds(UnixDate)
    End Function

End Class
