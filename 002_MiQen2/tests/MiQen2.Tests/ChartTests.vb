Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' View › Graphical analysis of an opened .dd2: the recorder and quality chart pages frmGrafAnalize
''' makes of its parts.
''' </summary>
Public Class ChartTests

    Private Shared Iterator Function Descendants(ByVal Parent As Control) As IEnumerable(Of Control)
        For Each Child As Control In Parent.Controls
            Yield Child
            For Each Grandchild In Descendants(Child)
                Yield Grandchild
            Next
        Next
    End Function

    <Fact>
    Public Sub GraphicalAnalysisChartsTheRecordsAndTheQualityReportOfTheFile()
        ShowMainForm()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Chart.dd2"))))
        Dim Window As frmGrafAnalize = Global.MiQen2.My.MyProject.Forms.frmGrafAnalize
        ' What View › Graphical analysis runs.
        GetType(MDIForm1).GetMethod("mnuChart_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Global.MiQen2.My.MyProject.Forms.MDIForm1, {Nothing, EventArgs.Empty})
        Application.DoEvents()
        Try
            Dim Pages = Window.TabCharts.TabPages.Cast(Of TabPage).SelectMany(Function(p) p.Controls.Cast(Of Control)).ToList()

            ' The first recorder chart shows the voltages: U1..U3, the 25 records from 1 March 0:00 to 2 March 0:00 each.
            Dim Voltages As Chart = Descendants(Pages.OfType(Of objChartPageRecorder).Single).OfType(Of Chart).First
            Assert.Equal({25, 25, 25}, Voltages.Series.Select(Function(s) s.Points.Count))
            Assert.Equal(230.0, Voltages.Series(0).Points(0).YValues(0), 3)
            Assert.Equal(232.4, Voltages.Series(0).Points(24).YValues(0), 3)
            ' A click on the group button itself only opens its list of groups.
            Dim Selector As objParamSelector = Descendants(Pages.OfType(Of objChartPageRecorder).Single).OfType(Of objParamSelector).First
            Dim Group As String = Selector.btnParameter.Text
            Selector.btnParameter.PerformClick()
            Assert.Equal(Group, Selector.btnParameter.Text)

            ' A bar is the required quality (green when met) and the rest of the measured share stacked on it.
            Dim Charts = Descendants(Pages.OfType(Of objChartPageQuality).Single).OfType(Of Chart).ToDictionary(Function(c) c.Name)
            With Charts("Frequency")
                Assert.Equal({99.0, 1.0}, .Series.Select(Function(s) s.Points(0).YValues(0)))
                Assert.Equal(Color.LimeGreen, .Series(0).Points(0).Color)
                ' The scale starts one 5 % step below the lowest share.
                Assert.Equal(90.0, .ChartAreas(0).AxisY.Minimum)
            End With
            With Charts("VoltQ1")
                Assert.Equal({99.5, 100.5, 101.5}, .Series(0).Points.Select(Function(p, i) p.YValues(0) + .Series(1).Points(i).YValues(0)))
            End With
        Finally
            Window.Close()
        End Try
    End Sub
End Class
