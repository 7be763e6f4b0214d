''' <summary>
''' Upgrades: the list from the upgrade server fills the window's rows, and the start-up check
''' runs as often as the options say.
''' </summary>
Public Class UpgradeTests

    ''' <summary>
    ''' Sets the last check to DaysSinceLastCheck days before today and sets the upgrade option,
    ''' runs the start-up check, and returns whether that check rewrote LastCheckingDate, which
    ''' shows that it ran.
    ''' </summary>
    Private Shared Function CheckAtStartUp(ByVal UpgradeOption As Byte, ByVal DaysSinceLastCheck As Integer) As Boolean
        Dim LastCheck As Date = Today.AddDays(-DaysSinceLastCheck)
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Upgrades", "LastCheckingDate", LastCheck)
        MyOptions.UpgradeOption = UpgradeOption
        Call (New objUpgrades).CheckDeviceUpgrades(True)
        Return CDate(My.Computer.Registry.GetValue(MyApp.RegKey & "\Upgrades", "LastCheckingDate", LastCheck)) <> LastCheck
    End Function

    <Fact>
    Public Sub RefreshFillsTheRowsAndStartUpCheckFollowsTheOption()
        ShowMainForm()
        Dim Port As Integer = FreePort()
        ' Python's http.server serves the files under stubs/upgrades on a free loopback port, and
        ' UpgradeURL points the program at it.
        Dim Server As Process = StartStandIn("-m http.server " & Port & " --bind 127.0.0.1 --directory stubs/upgrades", Port)
        Try
            MyOptions.UpgradeURL = "http://127.0.0.1:" & Port & "/"
            ' Unlike the start-up calls below, which pass True, this call with False fills the
            ' rows of frmPosodobitve's list that the next lines check.
            Call (New objUpgrades).CheckDeviceUpgrades(False)
            Dim Rows = MiQen2.My.MyProject.Forms.frmPosodobitve.lstTypes.Items
            Assert.Equal(MyApp.Name, Rows(0).Text)
            Assert.StartsWith("2.1.0 (", Rows(0).SubItems(1).Text)
            Assert.Equal("MiQen2_Setup_2.1.0.zip", Rows(0).SubItems(2).Text)
            Assert.Equal("MiQen2_History.txt", Rows(0).SubItems(3).Text)
            Assert.Equal("MX350_fw_1.06.bin", Rows(1).SubItems(2).Text)

            Assert.False(CheckAtStartUp(0, 400))     ' never
            Assert.True(CheckAtStartUp(255, 0))      ' every start
            Assert.False(CheckAtStartUp(2, 13))      ' every 2 weeks, not yet due
            ' Fourteen days is exactly two weeks, so the check is due and runs.
            Assert.True(CheckAtStartUp(2, 14))
        Finally
            ' The server is killed even when an assertion fails.
            Server.Kill()
        End Try
    End Sub
End Class
