' Holds one device connection setting, and its Type key (RS, IR, USB, IP, LPR or FLAG) governs
' every other property. Each setter reads objType.Key, so Type must be assigned first or the
' setter fails on a null reference. The serial-style setters replace a null value with a per-type
' default from the MyComms lists and force Nothing when the type is IP, while the IP setters blank
' their text unless the type is IP. StringSetting, StringPort, ToString and ToMyString read the
' stored fields back by type, so the fields that type uses must already be filled.
Imports MiQen2.Komunikacija
Imports MiQen2.xb_Deklaracije

Public Class CommPortObj
    Private objType As ComboItem
    Private objPort As ComboItem
    Private objSpeed As ComboItem
    Private objParity As ComboItem
    Private objDataBit As ComboItem
    Private objStopBit As ComboItem
    Private objLPR_Device As ComboItem
    Private objIP_Protocol As ComboItem
    ''' <summary>
    ''' The IP fields are kept as text, and their setters replace any value with an empty string
    ''' unless the type is IP.
    ''' </summary>
    Private objIP_Address As String
    Private objIP_Port As String
    Private objIP_Delay As String
    Private objDeviceAddress As String

    '*****FUNCTIONS*****

    '--- Type (RS/IR/USB/IP/LPR/FLAG) ---
    Public Property Type As ComboItem
        Get
            Return Me.objType
        End Get
        Set(ByVal objType As ComboItem)
            Me.objType = objType
        End Set
    End Property

    '--- Port ---
    Public Property Port As ComboItem
        Get
            Return Me.objPort
        End Get
        Set(ByVal objPort As ComboItem)
            ' A null port falls back to entry 1 of MyComms.Ports, but the IP check that follows
            ' still clears it, so an IP setting never keeps a port.
            If IsNothing(objPort) Then objPort = MyComms.Ports(1)
            If objType.Key = "IP" Then objPort = Nothing
            Me.objPort = objPort
        End Set
    End Property

    '--- LPR_Device ---
    Public Property LPR_Device As ComboItem
        Get
            Return Me.objLPR_Device
        End Get
        Set(ByVal objLPR_Device As ComboItem)
            ' For any type other than LPR, both the default and a passed value are replaced with
            ' Nothing.
            If IsNothing(objLPR_Device) Then
                objLPR_Device = MyComms.LPR_Devices(1)
            End If

            If objType.Key <> "LPR" Then objLPR_Device = Nothing
            Me.objLPR_Device = objLPR_Device
        End Set
    End Property

    '--- Speed ---
    Public Property Speed As ComboItem
        Get
            Return Me.objSpeed
        End Get
        Set(ByVal objSpeed As ComboItem)
            ' Defaults apply only when no speed is passed: RS, IR and USB get the 115200 entry,
            ' and FLAG gets the 9600 entry.
            If IsNothing(objSpeed) Then
                If objType.Key = "RS" Or objType.Key = "IR" Or objType.Key = "USB" Then
                    objSpeed = MyComms.Speeds("115200")
                ElseIf objType.Key = "FLAG" Then
                    objSpeed = MyComms.Speeds("9600")
                ElseIf objType.Key = "LPR" Then
                    If objLPR_Device.Key = 1 Then objSpeed = MyComms.Speeds("9600")
                    If objLPR_Device.Key = 2 Then objSpeed = MyComms.Speeds("38400")
                End If
            End If
            If objType.Key = "IP" Then objSpeed = Nothing
            Me.objSpeed = objSpeed
        End Set
    End Property

    '--- Parity ---
    Public Property Parity As ComboItem
        Get
            Return Me.objParity
        End Get
        Set(ByVal objParity As ComboItem)
            ' A null parity takes entry 1 of MyComms.Paritys for RS, IR, USB and LPR, and entry 3
            ' for FLAG; an IP type then clears it.
            If IsNothing(objParity) Then
                If objType.Key = "RS" Or objType.Key = "IR" Or objType.Key = "USB" Or objType.Key = "LPR" Then
                    objParity = MyComms.Paritys(1)
                ElseIf objType.Key = "FLAG" Then
                    objParity = MyComms.Paritys(3)
                End If
            End If
            If objType.Key = "IP" Then objParity = Nothing
            Me.objParity = objParity
        End Set
    End Property

    '--- DataBit ---
    Public Property DataBit As ComboItem
        Get
            Return Me.objDataBit
        End Get
        Set(ByVal objDataBit As ComboItem)
            ' Follows the Parity pattern: entry 1 for RS, IR, USB and LPR, entry 2 for FLAG, and
            ' Nothing for IP.
            If IsNothing(objDataBit) Then
                If objType.Key = "RS" Or objType.Key = "IR" Or objType.Key = "USB" Or objType.Key = "LPR" Then
                    objDataBit = MyComms.DataBits(1)
                ElseIf objType.Key = "FLAG" Then
                    objDataBit = MyComms.DataBits(2)
                End If
            End If
            If objType.Key = "IP" Then objDataBit = Nothing
            Me.objDataBit = objDataBit
        End Set
    End Property

    '--- StopBit ---
    Public Property StopBit As ComboItem
        Get
            Return Me.objStopBit
        End Get
        Set(ByVal objStopBit As ComboItem)
            ' Stop bits split differently from the other fields: RS, IR and USB default to entry
            ' 2, while LPR and FLAG share entry 1.
            If IsNothing(objStopBit) Then
                If objType.Key = "RS" Or objType.Key = "IR" Or objType.Key = "USB" Then
                    objStopBit = MyComms.StopBits(2)
                ElseIf objType.Key = "LPR" Or objType.Key = "FLAG" Then
                    objStopBit = MyComms.StopBits(1)
                End If
            End If
            If objType.Key = "IP" Then objStopBit = Nothing
            Me.objStopBit = objStopBit
        End Set
    End Property

    '--- IP_Protocol ---
    Public Property IP_Protocol As ComboItem
        Get
            Return Me.objIP_Protocol
        End Get
        Set(ByVal objIP_Protocol As ComboItem)
            ' A null protocol takes entry 2 of MyComms.IP_Protocols, and any type other than IP
            ' clears it, so the protocol is kept only on IP settings.
            If IsNothing(objIP_Protocol) Then
                objIP_Protocol = MyComms.IP_Protocols(2)
            End If
            If objType.Key <> "IP" Then objIP_Protocol = Nothing
            Me.objIP_Protocol = objIP_Protocol
        End Set
    End Property

    '--- IP_Address ---
    Public Property IP_Address As String
        Get
            Return Me.objIP_Address
        End Get
        Set(ByVal objIP_Address As String)
            If objType.Key <> "IP" Then objIP_Address = ""
            Me.objIP_Address = objIP_Address
        End Set
    End Property

    '--- IP_Port ---
    Public Property IP_Port As String
        Get
            Return Me.objIP_Port
        End Get
        Set(ByVal objIP_Port As String)
            If objType.Key <> "IP" Then objIP_Port = ""
            Me.objIP_Port = objIP_Port
        End Set
    End Property

    '--- IP_Delay ---
    Public Property IP_Delay As String
        Get
            Return Me.objIP_Delay
        End Get
        Set(ByVal objIP_Delay As String)
            If objType.Key <> "IP" Then objIP_Delay = ""
            Me.objIP_Delay = objIP_Delay
        End Set
    End Property

    '--- DeviceAddress ---
    Public Property DeviceAddress As String
        Get
            Return Me.objDeviceAddress
        End Get
        Set(ByVal objDeviceAddress As String)
            Me.objDeviceAddress = objDeviceAddress
        End Set
    End Property

    '---------------------------
    '--- StringSetting ---
    '---------------------------
    Public ReadOnly Property StringSetting As String
        Get
            ' For IP the result is just the port text. Otherwise it joins the speed and parity
            ' Text with the data-bit and stop-bit Key, separated by commas, so all four fields
            ' must be non-null.
            If objType.Key = "IP" Then
                Return objIP_Port
            Else
                Return objSpeed.Text & "," & objParity.Text & "," & objDataBit.Key & "," & objStopBit.Key
            End If
        End Get
    End Property

    '---------------------------
    '--- StringPort ---
    '---------------------------
    Public ReadOnly Property StringPort As String
        Get
            ' For IP this returns the address. Otherwise it joins the port text and the type text
            ' with " - ", so port text P and type text T give "P - T".
            If objType.Key = "IP" Then
                Return objIP_Address
            Else
                Return objPort.Text & " - " & objType.Text
            End If
        End Get
    End Property

    '--------------------------
    '--- ToString ---
    '--------------------------
    Public Overrides Function ToString() As String
        ' Builds the same text as ToMyString but puts ResLang labels before the speed, address,
        ' port and delay parts.
        Select Case objType.Key
            Case "RS", "IR", "USB"
                Return "#" & objDeviceAddress & ", " & objPort.Text & " - " & objType.Text & ", " & ResLang.GetString("Res13_frmDevices_08") & " " & objSpeed.Text & "," & objParity.Text & "," & objDataBit.Key & "," & objStopBit.Key
            Case "IP"
                Dim s As String = "#" & objDeviceAddress & ", " & ResLang.GetString("Res22_Frm_Comm_15") & " " & objIP_Address & ", " & ResLang.GetString("Res13_frmDevices_07") & " " & objIP_Port & ", " & objIP_Protocol.Text
                ' The delay part, with its time-unit suffix, is added only when the delay text
                ' compares greater than zero, so a zero delay is left out.
                If objIP_Delay > 0 Then s &= ", " & ResLang.GetString("Res22_Frm_Comm_21") & " " & objIP_Delay & ResLang.GetString("Res12_Time_03")
                Return s
            Case "LPR", "FLAG"
                Return objType.Text & ", " & objPort.Text & ", " & ResLang.GetString("Res13_frmDevices_08") & " " & objSpeed.Text & "," & objParity.Text & "," & objDataBit.Key & "," & objStopBit.Key
            Case Else
                Return ""
        End Select
    End Function

    '--------------------------
    '--- ToMyString ---
    '--------------------------    
    Public Function ToMyString() As String
        ' Returns an empty string when Type is unset, so it can be called on a fresh object. The
        ' branches match ToString without the localized labels.
        If objType Is Nothing Then Return ""
        Select Case objType.Key
            Case "RS", "IR", "USB"
                Return "#" & objDeviceAddress & ", " & objPort.Text & " - " & objType.Text & ", " & objSpeed.Text & "," & objParity.Text & "," & objDataBit.Key & "," & objStopBit.Key
            Case "IP"
                Dim s As String = "#" & objDeviceAddress & ", " & objIP_Address & ", " & objIP_Port & ", " & objIP_Protocol.Text
                If objIP_Delay > 0 Then s &= ", " & objIP_Delay & ResLang.GetString("Res12_Time_03")
                Return s
            Case "LPR", "FLAG"
                Return objType.Text & ", " & objPort.Text & ", " & objSpeed.Text & "," & objParity.Text & "," & objDataBit.Key & "," & objStopBit.Key
            Case Else
                Return ""
        End Select
    End Function

End Class
