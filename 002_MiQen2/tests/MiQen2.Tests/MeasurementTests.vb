''' <summary>
''' Live measurements without an instrument: Tools › Simulation starts them for a device type.
''' </summary>
Public Class MeasurementTests

    ''' <summary>
    ''' Starts simulated measurements for the MX350 and checks that three refreshes fill the General
    ''' grid with voltages that change between readings.
    ''' </summary>
    <Fact>
    Public Sub SimulationFillsTheMeasurementTableAndMoves()
        ShowMainForm()
        Dim Meritve As frmMeritve = MiQen2.My.MyProject.Forms.frmMeritve
        Meritve.Activate()
        StartMeasurements("MX350", "", "", True)
        ' The timer is stopped, so only the test's own RefreshOnTimer calls below update the grid
        ' between readings.
        Meritve.TimerOnLine.Enabled = False
        Assert.True(MyMeasurements.Simulation)
        Dim Grid As DataGridView = Meritve.TabControlMeas.TabPages("General").Controls("Grid")
        Dim Readings As New List(Of String)
        For i = 1 To 3
            Assert.True(MyMeasurements.RefreshOnTimer())
            ' Row 1, column 1 of the General grid holds a voltage such as 230.5 V, the form the
            ' pattern below checks.
            Readings.Add(Grid.Rows(1).Cells(1).Value)
        Next
        Assert.All(Readings, Sub(U) Assert.Matches("^2\d\d\.\d V$", U))
        Assert.True(Readings.Distinct().Count() > 1)
    End Sub
End Class
