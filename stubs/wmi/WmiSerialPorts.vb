' Stand-in for WMI's Win32_SerialPort under Mono. The program's unqualified
' GetObject("winmgmts:").ExecQuery("Select * from Win32_SerialPort") (clsCommunication.IsUSB,
' frmKomunikacija Find USB) binds to the GetObject below before Microsoft.VisualBasic's, whose
' GetObject(PathName) under Mono goes to Marshal.BindToMoniker, which Mono does not implement
' (it always throws, so the call fails with "Cannot create ActiveX component").
' It lists this machine's serial ports with the two properties the code reads, DeviceID and
' Description: /dev/ttyS*, /dev/ttyUSB*, /dev/ttyACM* (USB ones described by the maker and
' product names the device reports), and the ports named in the environment variable
' MIQEN2_SERIAL_PORTS, e.g. "COM3" or "COM3=Measuring Device;/tmp/ttyV1=Other text", entries
' split by ";", each listed while its path (relative to the working folder, as SerialPort opens
' it) exists. Those are the instrument stand-in's pty links; without a given text they are
' described as "Measuring Device", the text the code looks for. On Windows, and for any other
' moniker, the call goes on to Microsoft.VisualBasic's GetObject.

Public Module WmiStandIn

    Public Function GetObject(ByVal PathName As String) As Object
        If Environment.OSVersion.Platform = PlatformID.Win32NT OrElse Not PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
            Return Interaction.GetObject(PathName)
        End If
        Return New WmiServices
    End Function

End Module

Public Class WmiServices

    Public Function ExecQuery(ByVal Query As String) As List(Of WmiSerialPort)
        If Not Query.EndsWith(" from Win32_SerialPort", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException(Query)

        Dim Ports As New List(Of WmiSerialPort)
        For Each Pattern In {"ttyS*", "ttyUSB*", "ttyACM*"}
            For Each Device In IO.Directory.GetFiles("/dev", Pattern).OrderBy(Function(d) d.Length).ThenBy(Function(d) d)
                Ports.Add(New WmiSerialPort(Device, Description(IO.Path.GetFileName(Device))))
            Next
        Next

        For Each Entry In (Environment.GetEnvironmentVariable("MIQEN2_SERIAL_PORTS") & "").Split(";"c)
            Dim Parts = Entry.Split({"="c}, 2)
            If Parts(0).Trim() <> "" AndAlso IO.File.Exists(Parts(0).Trim()) Then
                Ports.RemoveAll(Function(p) p.DeviceID = Parts(0).Trim())
                Ports.Add(New WmiSerialPort(Parts(0).Trim(), If(Parts.Length = 2, Parts(1).Trim(), "Measuring Device")))
            End If
        Next
        Return Ports
    End Function

    ' A USB port's interface folder in sysfs holds the tty (ACM: tty/ttyACM0, usb-serial:
    ' ttyUSB0); the USB device folder, named like the interface before the ":", holds the maker
    ' and product names.
    Private Function Description(ByVal Name As String) As String
        If IO.Directory.Exists("/sys/bus/usb/devices") Then
            For Each Iface In IO.Directory.GetDirectories("/sys/bus/usb/devices", "*:*")
                If IO.Directory.Exists(Iface & "/tty/" & Name) OrElse IO.Directory.Exists(Iface & "/" & Name) Then
                    Dim Usb = Iface.Substring(0, Iface.LastIndexOf(":"c))
                    Return (SysText(Usb & "/manufacturer") & " " & SysText(Usb & "/product")).Trim()
                End If
            Next
        End If
        Return If(Name.StartsWith("ttyS"), "Communications Port", "USB Serial Device")
    End Function

    Private Function SysText(ByVal File As String) As String
        Return If(IO.File.Exists(File), IO.File.ReadAllText(File).Trim(), "")
    End Function

End Class

Public Class WmiSerialPort

    Public ReadOnly Property DeviceID As String
    Public ReadOnly Property Description As String

    Public Sub New(ByVal DeviceID As String, ByVal Description As String)
        Me.DeviceID = DeviceID
        Me.Description = Description
    End Sub

End Class
