''' <summary>
''' Start-up: GetAppConstants and the device-database loads of MyApplication_Startup, run on the
''' shipped MiQen2.mdb (built from Database/SMA.sql and copied beside the tests).
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartupLoadsTheShippedDeviceDatabase()
        LoadOnce()

        Assert.True(IO.File.Exists(MyApp.Database_SMA))
        Dim Dev As objDevice = MySMA.Devices("MX350")
        Assert.Equal("MXG", Dev.Gama)
        Assert.Equal("MX", Dev.TableSett)
        Assert.Equal(CByte(2), Dev.Memory)
        Assert.Equal(40501, Dev.SaveCommandReg)
        Assert.True(Dev.FTP_Download)
        Dim Gama As objGama = MySMA.DevGamas(Dev.Gama)
        Assert.Equal(40101, Gama.Comm_Reg(1))
        Assert.Equal(40301, Gama.Pass_Write)
        Assert.Equal(30301, Gama.Pass_Read)
        Assert.True(MySMA.DevGroups.ContainsKey(Dev.Group))

        Assert.True(MySMA.SettNodes("Comm").Image = "Comm")
        ' The baud list plus the 32 alarm outputs LoadComboSettings adds to cbx_AlarOut1.
        Assert.Equal(7, MySMA.ComboSettings("cbx_ComBaud").Count)
        Assert.Equal(34, MySMA.ComboSettings("cbx_AlarOut1").Count)
        Assert.Equal("U_1", MySMA.Measurements("100").ResKey)
        Assert.Equal("ID_QM_VOLTAGE", MySMA.Measurements("100").ID_QM)
        Assert.Equal("Hex", MySMA.SimulationData.ValueHex("U_1").SimulationFlag)
        Assert.True(MySMA.SettingNames.ContainsKey("I_Comm"))
        Assert.True(MySMA.QualityDefaults("0").DefaultSettings.ContainsKey("Q_Frek_Kak1"))
    End Sub
End Class
