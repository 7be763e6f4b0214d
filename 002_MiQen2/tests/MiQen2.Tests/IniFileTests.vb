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

    ''' <summary>
    ''' File › Open of a .msf, a changed setting, then File › Save: the file opens again with the change.
    ''' </summary>
    <Fact>
    Public Sub ASavedSettingsFileOpensAgainWithItsChange()
        ShowMainForm()
        Dim FileName = IO.Path.Combine(Folder, "meter.msf")
        IO.File.WriteAllLines(FileName, {"[Main]", "Version=1.00", "Type=MX350", "[Settings]", "40002=00E6"})
        Dim Opened As Boolean
        Assert.Null(AnswerMessageBox(Sub() Opened = Datoteka.OpenSettingFile(FileName, False)))
        Assert.True(Opened)
        Assert.Equal("230", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)
        MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec = 400

        Datoteka.SaveSettingFile(False)

        Assert.Null(AnswerMessageBox(Sub() Opened = Datoteka.OpenSettingFile(FileName, False)))
        Assert.True(Opened)
        Assert.Equal("400", MySettings.Settings("C_V_Prim").Reg(1).New_ValueDec)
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
