' Settings files (.msf) are INI files read and written through kernel32's profile functions
' (Datoteka.ReadIniFile / WriteIniFile); IsUSB asks WMI for the serial ports.
Public Class IniFileTests
    Implements IDisposable

    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "MiQen2.Tests.Ini." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub SavedSettingsFileReadsBackAndKeepsTheIniLayout()
        Dim FileName = IO.Path.Combine(Folder, "meter.msf")

        Datoteka.WriteIniFile(FileName, "Main", "Version", "0.99")
        Datoteka.WriteIniFile(FileName, "Main", "Type", "MIQ96")
        Datoteka.WriteIniFile(FileName, "Settings", "40202", "00A1")
        Datoteka.WriteIniFile(FileName, "Main", "Version", "1.00")

        Assert.Equal("1.00", Datoteka.ReadIniFile(FileName, "Main", "Version"))
        Assert.Equal("MIQ96", Datoteka.ReadIniFile(FileName, "Main", "Type"))
        Assert.Equal("00A1", Datoteka.ReadIniFile(FileName, "Settings", "40202"))
        Assert.Equal({"[Main]", "Version=1.00", "Type=MIQ96", "[Settings]", "40202=00A1"}, IO.File.ReadAllLines(FileName))
    End Sub

    <Fact>
    Public Sub MissingFileSectionOrKeyReadsAsEmptyDefault()
        Dim FileName = IO.Path.Combine(Folder, "meter.msf")

        Assert.Equal("", Datoteka.ReadIniFile(FileName, "Main", "Version"))
        Datoteka.WriteIniFile(FileName, "Main", "Version", "1.00")
        Assert.Equal("", Datoteka.ReadIniFile(FileName, "Settings", "Version"))
        Assert.Equal("", Datoteka.ReadIniFile(FileName, "Main", "Type"))
    End Sub

    <Fact>
    Public Sub IsUSBOnlyForTheOpenPortDescribedAsTheMeasuringDevice()
        Dim Instrument = IO.Path.Combine(Folder, "COM3")
        Dim Other = IO.Path.Combine(Folder, "COM4")
        IO.File.WriteAllText(Instrument, "")
        IO.File.WriteAllText(Other, "")
        Environment.SetEnvironmentVariable("MIQEN2_SERIAL_PORTS", Instrument & ";" & Other & "=Communications Port")
        MyComms.Selected = "USB"

        MyComm.MSComm = New IO.Ports.SerialPort(Instrument)
        Assert.True(MyComm.IsUSB)
        MyComm.MSComm = New IO.Ports.SerialPort(Other)
        Assert.False(MyComm.IsUSB)
    End Sub

End Class
