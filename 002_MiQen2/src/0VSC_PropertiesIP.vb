' Builds the objects a property grid shows for editing an instrument's network (IP) and serial
' (RS) communication settings, and the attributes and property descriptor that translate their
' category and display names. Translation looks up keys formed as "Res13_frmDevices_" plus a short
' name through ResLang. objPropertiesIP and objPropertiesRS keep each editable value beside a
' default captured in the constructor. Each setter or Reset calls CheckForChanges, which ORs the
' ShouldSerialize checks and raises an event saying whether anything differs from the defaults.
' objCommSettReg turns a register block's text into hex, decodes address, baud, parity and stop
' bit for one of two register layouts, and writes edits back into its registers. objPropertiesRS
' takes its starting values from objCommSettReg; StateObject pairs a UDP client with an endpoint.
Imports System.ComponentModel

<System.AttributeUsage(System.AttributeTargets.All)> _
    Public Class GlobalizedCategory
    Inherits System.ComponentModel.CategoryAttribute
    ''' <summary>
    ''' Holds the untranslated key given to the constructor; the base constructor is not passed
    ''' CatName, so this field is the only copy of it.
    ''' </summary>
    Private OrigCatName As String = ""
    Public Sub New(ByVal CatName As String)
        'Save the original (not translated) name for later matching
        OrigCatName = CatName
    End Sub 'New

    ''' <summary>
    ''' The incoming value is ignored and the key is always built from OrigCatName, e.g.
    ''' GlobalizedCategory("Comm") looks up "Res13_frmDevices_Comm".
    ''' </summary>
    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        Return xb_Deklaracije.ResLang.GetString("Res13_frmDevices_" + OrigCatName)
    End Function
End Class

''' <summary>
''' Vrne objekt, ki nosi lastnosti instrumenta in se kor lastnost objekta uporabi za prikaz v Property Grid-u.
''' Lahko je definiran kot CustomTypeDescriptor
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultProperty("IpAddress")> Public Class objPropertiesIP
    Inherits MiQen2.FriendlyNameBase

    ''' <summary>
    ''' Raised with True when at least one of IP address, port or DHCP differs from the value
    ''' captured in the constructor, and with False when all match again.
    ''' </summary>
    Public Event EnableDownloadIP(ByVal Changes As Boolean)
    Public IsOnSubnet As Boolean
    Private objType, objSerNo, objSoftVer, objMAC As String
    Private objModbus As String
    ''' <summary>
    ''' Each obj field is the current edited value and its def partner is the value passed to New;
    ''' the defaults are never reassigned, so Reset and the change check always compare against the
    ''' device's original settings.
    ''' </summary>
    Private objIpAddress, defIpAddress As String
    Private objIpPort, defIpPort As String
    Private objDHCP, defDHCP As Boolean


    ''' <summary>
    ''' Stores the values and snapshots the three editable ones as defaults; no event is raised
    ''' here, so listeners get their first EnableDownloadIP only after an edit or reset.
    ''' </summary>
    Public Sub New(ByVal newType As String, ByVal newSerNo As String, ByVal newSoftVer As String, _
                   ByVal newIpAddress As String, ByVal newDHCP As Boolean, ByVal newIpPort As String, _
                   ByVal newMAC As String, ByVal newModbus As String)
        Me.objType = newType
        Me.objSerNo = newSerNo
        Me.objSoftVer = newSoftVer
        Me.objMAC = newMAC
        Me.objModbus = newModbus
        Me.objIpAddress = newIpAddress
        Me.defIpAddress = objIpAddress
        Me.objIpPort = newIpPort
        Me.defIpPort = objIpPort
        Me.objDHCP = newDHCP
        Me.defDHCP = objDHCP
    End Sub

    ''' <summary>
    ''' Gives a one-line summary of the form "address, port", followed by ", " and the translated
    ''' DHCP text when DHCP is on.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim MyReturn As String = objIpAddress & ", " & objIpPort
        If objDHCP Then
            MyReturn &= ", " & ResLang.GetString("Res13_frmDevices_DHCP") & ""
        End If
        Return MyReturn
    End Function

    <GlobalizedCategory("General"), _
    FriendlyName("Type"), _
    [ReadOnly](True)> Public ReadOnly Property Type() As String
        Get
            Return objType
        End Get
    End Property

    <GlobalizedCategory("General"), _
    FriendlyName("SerNo"), _
    [ReadOnly](True)> Public ReadOnly Property SerNo() As String
        Get
            Return objSerNo
        End Get
    End Property

    <GlobalizedCategory("General"), _
    FriendlyName("SoftVer"), _
    [ReadOnly](True)> Public ReadOnly Property SoftVer() As String
        Get
            Return objSoftVer
        End Get
    End Property

    <GlobalizedCategory("Comm"), _
    FriendlyName("IpAddress")> Public Property IpAddress() As String
        Get
            Return objIpAddress
        End Get
        Set(ByVal value As String)
            ' The new value is stored before validation; when PreveriIP_Address rejects it, the
            ' field falls back to the default rather than the previous edit.
            objIpAddress = value
            If Not PreveriIP_Address(value, False) Then
                objIpAddress = defIpAddress
                ' Beep is the only feedback for a rejected entry; no exception or message is
                ' produced.
                Beep(800, 15)
            End If
            CheckForChanges()
        End Set
    End Property
    ''' <summary>
    ''' The property grid finds ResetIpAddress and ShouldSerializeIpAddress by name; ShouldSerialize
    ''' returning False makes the grid treat the value as unchanged.
    ''' </summary>
    Public Sub ResetIpAddress()
        objIpAddress = defIpAddress
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeIpAddress() As Boolean
        If defIpAddress = objIpAddress Then
            Return False
        Else
            Return True
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("IpPort")> Public Property IpPort() As String
        Get
            Return objIpPort
        End Get
        Set(ByVal value As String)
            objIpPort = value
            ' Ports are accepted only in 0 to 65535 as judged by Preveri_Min_Max; anything else
            ' reverts to the default port and beeps.
            If Not Preveri_Min_Max(value, 0, 65535, 0, "") Then
                objIpPort = defIpPort
                Beep(800, 15)
            End If
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetIpPort()
        objIpPort = defIpPort
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeIpPort() As Boolean
        If defIpPort = objIpPort Then
            Return False
        Else
            Return True
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("DHCP")> Public Property DHCP() As Boolean
        Get
            Return objDHCP
        End Get
        Set(ByVal value As Boolean)
            ' DHCP has no validation step; any Boolean is kept and only the change check runs.
            objDHCP = value
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetDHCP()
        objDHCP = defDHCP
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeDHCP() As Boolean
        If Not defDHCP = objDHCP Then
            Return True
        Else
            Return False
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("MAC"), _
    [ReadOnly](True)> Public ReadOnly Property MAC() As String
        Get
            Return objMAC
        End Get
    End Property

    <GlobalizedCategory("Comm"), _
    FriendlyName("Modbus"), _
    [ReadOnly](True)> Public ReadOnly Property Modbus() As String
        Get
            Return objModbus
        End Get
    End Property

    ''' <summary>
    ''' Changes Modbus without touching any default or calling CheckForChanges, so it never turns
    ''' EnableDownloadIP on or off.
    ''' </summary>
    Public Sub SetModbusAddress(ByVal Address As String)
        Me.objModbus = Address
    End Sub

    ''' <summary>
    ''' Preveri če je prislo do razlik
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckForChanges()
        Dim Changes As Boolean
        ' Or evaluates all three checks; the result is True if any single setting differs from its
        ' default.
        Changes = ShouldSerializeIpAddress() Or ShouldSerializeIpPort() Or ShouldSerializeDHCP()
        RaiseEvent EnableDownloadIP(Changes)
    End Sub

End Class

''' <summary>
''' Namenjeno za lažje urejanje komunikacije
''' </summary>
Public Class objCommSettReg
    Inherits MiQen2.objRegisterDecode

    ''' <summary>
    ''' CommMax is kept as text; objPropertiesRS compares it with 19 to pick the list of offered
    ''' speeds.
    ''' </summary>
    Public RegStart As String
    Public CommMax As String

    Private objModbusAddress As String
    Private objBaudRate As String
    Private objParity As String
    Private objStopBit As String
    ''' <summary>
    ''' Selects the register layout: 1 for Comm1, 2 for Comm7; any other value leaves the decoded
    ''' fields empty and makes the setters write nothing.
    ''' </summary>
    Private CommType As Byte

    Public Sub New(ByVal newRegStart As String, ByVal newRegLen As String, ByVal newCommType As Byte, ByVal newCommMax As String, ByVal newValueAsc As String)
        Me.RegStart = newRegStart
        Me.NumOfReg = CShort(newRegLen)
        Me.CommMax = newCommMax
        Me.DecodeReg = "Int"
        Me.CommType = newCommType
        Dim NewValueHex As String = ""
        ' Each character becomes two hex digits of its character code, e.g. "A" (65) gives "41";
        ' Right keeps only the last two digits, and an empty string leaves ValueHex empty. The
        ' Byte counter limits input to 255 characters.
        For i As Byte = 1 To newValueAsc.Length
            NewValueHex &= Right("0" & Hex(AscW(Mid(newValueAsc, i, 1))), 2)
        Next
        Me.ValueHex = NewValueHex
        Select Case newCommType
            ' Comm1 layout: register 2 holds the Modbus address, and register 1 packs baud, parity
            ' and stop bit into bit fields decoded with Decode_Bit.
            Case 1 ' Comm1
                Me.DecodeText = "Comm1"
                objModbusAddress = Reg("2").New_ValueDec
                objBaudRate = CStr(DecodeSettMeas.Decode_Bit(Reg("1").New_ValueHex, 0, 2))
                ' The decoded baud field is used as a key into the cbx_ComBaud combo items, and
                ' that item's text replaces it, so objBaudRate holds display text, not a number.
                objBaudRate = MySMA.ComboSettings("cbx_ComBaud").Item(objBaudRate).Text
                objParity = CStr(DecodeSettMeas.Decode_Bit(Reg("1").New_ValueHex, 5, 5))
                ' The string is compared numerically: when field (5,5) is 0, parity stays "0";
                ' otherwise it becomes 2 minus field (4,4), so a 1 there gives "1" and a 0 gives
                ' "2".
                If objParity > 0 Then
                    objParity = CStr(2 - DecodeSettMeas.Decode_Bit(Reg("1").New_ValueHex, 4, 4))
                End If
                objStopBit = CStr(DecodeSettMeas.Decode_Bit(Reg("1").New_ValueHex, 3, 3))
            ' Comm7 layout keeps one setting per register: 1 address, 2 baud, 3 stop bit, 4
            ' parity.
            Case 2 ' Comm7
                Me.DecodeText = "Comm7"
                objModbusAddress = Reg("1").New_ValueDec
                objBaudRate = MySMA.ComboSettings("cbx_ComBaud").Item(Reg("2").New_ValueDec).Text
                objStopBit = Reg("3").New_ValueDec
                objParity = Reg("4").New_ValueDec
        End Select
    End Sub

    Public Property ModbusAddress() As String
        Get
            Return objModbusAddress
        End Get
        Set(ByVal value As String)
            objModbusAddress = value
            ' The address goes to register 2 for Comm1 and register 1 for Comm7, matching where
            ' the constructor read it.
            If CommType = 1 Then
                Reg("2").New_ValueDec = value
            End If
            If CommType = 2 Then
                Reg("1").New_ValueDec = value
            End If
        End Set
    End Property
    Public Property BaudRate() As String
        Get
            Return objBaudRate
        End Get
        Set(ByVal value As String)
            objBaudRate = value
            ' For Comm1, baud, stop bit and parity share register 1, so each of these setters
            ' re-encodes all three from the current fields. objStopBit and objParity must
            ' therefore hold text that CByte can convert.
            If CommType = 1 Then
                Reg("1").New_ValueDec = CStr(DecodeSettMeas.Code_Communication1(Komunikacija.MyComms.BaudRateText2Int(objBaudRate), CByte(objStopBit), CByte(objParity), 0))
            End If
            If CommType = 2 Then
                ' For Comm7 the baud text is converted with BaudRateText2Int and written on its
                ' own into register 2.
                Reg("2").New_ValueDec = CStr(Komunikacija.MyComms.BaudRateText2Int(value))
            End If
        End Set
    End Property
    Public Property StopBit() As String
        Get
            Return objStopBit
        End Get
        Set(ByVal value As String)
            objStopBit = value
            If CommType = 1 Then
                Reg("1").New_ValueDec = CStr(DecodeSettMeas.Code_Communication1(Komunikacija.MyComms.BaudRateText2Int(objBaudRate), CByte(objStopBit), CByte(objParity), 0))
            End If
            If CommType = 2 Then
                ' In the Comm7 layout, stop bit and parity are written unchanged into their own
                ' registers, 3 and 4.
                Reg("3").New_ValueDec = value
            End If
        End Set
    End Property
    Public Property Parity() As String
        Get
            Return objParity
        End Get
        Set(ByVal value As String)
            objParity = value
            If CommType = 1 Then
                Reg("1").New_ValueDec = CStr(DecodeSettMeas.Code_Communication1(Komunikacija.MyComms.BaudRateText2Int(objBaudRate), CByte(objStopBit), CByte(objParity), 0))
            End If
            If CommType = 2 Then
                Reg("4").New_ValueDec = value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Holds a UDP client and a remote endpoint together in one object.
''' </summary>
Public Class StateObject
    Public Client As System.Net.Sockets.UdpClient
    Public EndPoint As System.Net.IPEndPoint

    Public Sub New(ByVal newClient As System.Net.Sockets.UdpClient, ByVal newEndPoint As System.Net.IPEndPoint)
        Client = newClient
        EndPoint = newEndPoint
    End Sub
End Class

''' <summary>
''' Vrne objekt, ki nosi lastnosti instrumenta in se kor lastnost objekta uporabi za prikaz v Property Grid-u.
''' Lahko je definiran kot CustomTypeDescriptor
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultProperty("Address")> Public Class objPropertiesRS
    Inherits MiQen2.FriendlyNameBase

    ''' <summary>
    ''' Raised with True when any of address, bit rate, parity or stop bit differs from its default.
    ''' </summary>
    Public Event EnableDownloadRS(ByVal Changes As Boolean)
    ''' <summary>
    ''' Source of the starting values; the setters in this class change only local fields and never
    ''' write to CommSettValue.
    ''' </summary>
    Public CommSettValue As objCommSettReg
    Public CommType, CommPort As String
    Private objType, objSerNo, objSoftVer As String
    Private objAddress As String
    Private objBitRate As String
    Private objParity As String
    Private objStopBit As String
    ''' <summary>
    ''' Defaults are public, so other code can read or replace them; every ShouldSerialize method
    ''' compares against whatever they hold at that moment.
    ''' </summary>
    Public defAddress, defBitRate, defParity, defStopBit As String

    Public Sub New(ByVal newCommType As String, ByVal newCommPort As String, ByVal newType As String, ByVal newSerNo As String, ByVal newSoftVer As String, ByVal newCommSettValue As objCommSettReg)

        Me.CommType = newCommType
        Me.CommPort = newCommPort
        Me.objType = newType
        Me.objSerNo = newSerNo
        Me.objSoftVer = newSoftVer
        Me.CommSettValue = newCommSettValue

        Me.objAddress = Me.CommSettValue.ModbusAddress
        defAddress = objAddress
        Me.objBitRate = Me.CommSettValue.BaudRate
        defBitRate = objBitRate
        ' Parity and stop bit arrive as numeric text and are used as keys into the cbx_ComParity
        ' and cbx_ComStopB combo items; the grid and the defaults hold that item text, not the
        ' number.
        Me.objParity = MySMA.ComboSettings("cbx_ComParity").Item(Me.CommSettValue.Parity).Text
        defParity = objParity
        Me.objStopBit = MySMA.ComboSettings("cbx_ComStopB").Item(Me.CommSettValue.StopBit).Text
        defStopBit = objStopBit

        ' CommMax is text compared numerically: 19 gives speeds up to 19200, any other value gives
        ' speeds up to 115200. CommSpeeds is a shared module field, so each new instance
        ' overwrites the list for every reader.
        If Me.CommSettValue.CommMax = 19 Then
            xb_Deklaracije.CommSpeeds = {"19200", "9600", "4800", "2400", "1200"}
        Else : xb_Deklaracije.CommSpeeds = {"115200", "57600", "38400", "19200", "9600", "4800", "2400", "1200"}
        End If


    End Sub

    <GlobalizedCategory("General"), _
    FriendlyName("Type"), _
    [ReadOnly](True)> Public ReadOnly Property Type() As String
        Get
            Return objType
        End Get
    End Property

    <GlobalizedCategory("General"), _
    FriendlyName("SerNo"), _
    [ReadOnly](True)> Public ReadOnly Property SerNo() As String
        Get
            Return objSerNo
        End Get
    End Property

    <GlobalizedCategory("General"), _
    FriendlyName("SoftVer"), _
    [ReadOnly](True)> Public ReadOnly Property SoftVer() As String
        Get
            Return objSoftVer
        End Get
    End Property

    <GlobalizedCategory("Comm"), _
    FriendlyName("Address")> Public Property Address() As String
        Get
            Return objAddress
        End Get
        Set(ByVal value As String)
            objAddress = value
            ' A Modbus address must be 1 to 247; anything outside reverts to the default address
            ' and beeps.
            If Not Preveri_Min_Max(value, 1, 247, 0, "") Then
                objAddress = defAddress
                Beep(800, 15)
            End If
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetAddress()
        objAddress = defAddress
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeAddress() As Boolean
        If defAddress = objAddress Then
            Return False
        Else
            Return True
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("BitRate"), _
    TypeConverter(GetType(BitRateConverter))> Public Property BitRate() As String
        Get
            Return objBitRate
        End Get
        Set(ByVal value As String)
            ' Bit rate is not range-checked here; the setter keeps whatever value it receives and
            ' only runs the change check.
            objBitRate = value
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetBitRate()
        objBitRate = defBitRate
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeBitRate() As Boolean
        If defBitRate = objBitRate Then
            Return False
        Else
            Return True
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("Parity"), _
    TypeConverter(GetType(ParityConverter))> Public Property Parity() As String
        Get
            Return objParity
        End Get
        Set(ByVal value As String)
            ' Like bit rate and stop bit, parity is stored as given and only compared against
            ' defParity.
            objParity = value
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetParity()
        objParity = defParity
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeParity() As Boolean
        If defParity = objParity Then
            Return False
        Else
            Return True
        End If
    End Function

    <GlobalizedCategory("Comm"), _
    FriendlyName("StopBit"), _
    TypeConverter(GetType(StopBitConverter))> Public Property StopBit() As String
        Get
            Return objStopBit
        End Get
        Set(ByVal value As String)
            objStopBit = value
            CheckForChanges()
        End Set
    End Property
    Public Sub ResetStopBit()
        objStopBit = defStopBit
        CheckForChanges()
    End Sub
    Public Function ShouldSerializeStopBit() As Boolean
        If defStopBit = objStopBit Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Preveri če je prislo do razlik
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckForChanges()
        Dim Changes As Boolean
        ' Same pattern as the IP object: all four checks are evaluated and any single difference
        ' enables the download.
        Changes = ShouldSerializeAddress() Or ShouldSerializeBitRate() Or ShouldSerializeParity() Or ShouldSerializeStopBit()
        RaiseEvent EnableDownloadRS(Changes)
    End Sub

End Class

''' <summary>
''' Attribute for adding user friendly name for Components
''' </summary>
<AttributeUsageAttribute(AttributeTargets.Property)> _
Public Class FriendlyNameAttribute
    Inherits Attribute
    ''' <summary>
    ''' Holds only the key suffix; translation happens in
    ''' FriendlyNamePropertyDescriptor.DisplayName, not here.
    ''' </summary>
    Private _name As String

    Public Sub New(ByVal name As String)
        _name = name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property
End Class

''' <summary>
''' PropertyDescriptor needed to featuring friendly name
''' </summary>
''' <remarks></remarks>
Public Class FriendlyNamePropertyDescriptor
    Inherits System.ComponentModel.PropertyDescriptor
    ''' <summary>
    ''' The wrapped descriptor; every member of this class except DisplayName forwards to it.
    ''' </summary>
    Private basePropertyDescriptor As System.ComponentModel.PropertyDescriptor

    Public Sub New(ByVal pd As System.ComponentModel.PropertyDescriptor)
        MyBase.New(pd)
        basePropertyDescriptor = pd
    End Sub

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return basePropertyDescriptor.ComponentType
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return basePropertyDescriptor.IsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return basePropertyDescriptor.PropertyType
        End Get
    End Property

    Public Overrides ReadOnly Property Attributes() As System.ComponentModel.AttributeCollection
        Get
            Return basePropertyDescriptor.Attributes
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return basePropertyDescriptor.Category
        End Get
    End Property

    Public Overrides ReadOnly Property Converter() As System.ComponentModel.TypeConverter
        Get
            Return basePropertyDescriptor.Converter
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return basePropertyDescriptor.Description
        End Get
    End Property

    Public Overrides ReadOnly Property DesignTimeOnly() As Boolean
        Get
            Return basePropertyDescriptor.DesignTimeOnly
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName() As String
        Get
            ' Attributes comes from the wrapped descriptor, and the first FriendlyNameAttribute
            ' found supplies the key, e.g. FriendlyName("IpPort") looks up
            ' "Res13_frmDevices_IpPort".
            For Each attrib As Attribute In Attributes
                If TypeOf attrib Is FriendlyNameAttribute Then
                    Return xb_Deklaracije.ResLang.GetString("Res13_frmDevices_" + DirectCast(attrib, FriendlyNameAttribute).Name)
                End If
            Next

            ' A property without FriendlyNameAttribute keeps the wrapped descriptor's own display
            ' name.
            Return basePropertyDescriptor.DisplayName
        End Get
    End Property

    Public Overrides ReadOnly Property IsBrowsable() As Boolean
        Get
            Return basePropertyDescriptor.IsBrowsable
        End Get
    End Property

    Public Overrides ReadOnly Property IsLocalizable() As Boolean
        Get
            Return basePropertyDescriptor.IsLocalizable
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return basePropertyDescriptor.Name
        End Get
    End Property

    Public Overrides Sub AddValueChanged(ByVal component As Object, ByVal handler As EventHandler)
        basePropertyDescriptor.AddValueChanged(component, handler)
    End Sub

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return basePropertyDescriptor.CanResetValue(component)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equality and hash code come from the wrapped descriptor, so the wrapper compares and
        ' hashes the same way it does.
        Return basePropertyDescriptor.Equals(obj)
    End Function

    Public Overrides Function GetChildProperties(ByVal instance As Object, ByVal filter As Attribute()) As System.ComponentModel.PropertyDescriptorCollection
        Return basePropertyDescriptor.GetChildProperties(instance, filter)
    End Function

    Public Overrides Function GetEditor(ByVal editorBaseType As Type) As Object
        Return basePropertyDescriptor.GetEditor(editorBaseType)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return basePropertyDescriptor.GetHashCode()
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return basePropertyDescriptor.GetValue(component)
    End Function

    Public Overrides Sub RemoveValueChanged(ByVal component As Object, ByVal handler As EventHandler)
        basePropertyDescriptor.RemoveValueChanged(component, handler)
    End Sub

    Public Overrides Sub ResetValue(ByVal component As Object)
        basePropertyDescriptor.ResetValue(component)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        ' The value goes through the wrapped descriptor, so the owning class's property setter
        ' runs with its validation, beep and change check.
        basePropertyDescriptor.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return basePropertyDescriptor.ShouldSerializeValue(component)
    End Function
End Class
