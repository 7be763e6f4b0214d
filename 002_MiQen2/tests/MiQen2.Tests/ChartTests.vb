Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' View › Graphical analysis (issue 8): the program's recorder and quality chart pages on a .dd2's parts,
''' drawn through the chart stand-in.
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
    Public Sub TheRecorderChartPageDrawsTheRecordsOfTheFirstDay()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Chart.dd2"))))
        Dim Part As clsMemoryPart = MyAnalyzes.Parts("1")
        Dim Page As New objChartPageRecorder("1", Part.TableName, Part.Text, MyAnalyzes.TypeOM, "", "", "", CDate(Part.ReportInfo.FirstDate), CDate(Part.ReportInfo.LastDate))
        Using Form As New Form With {.Size = New Size(900, 700)}
            Form.Controls.Add(Page)
            Form.Show()
            Application.DoEvents()

            ' The first chart shows the voltages: U1..U3, the 25 records from 1 March 0:00 to 2 March 0:00 each.
            Dim Voltages As Chart = Descendants(Page).OfType(Of Chart).First
            Assert.Equal({25, 25, 25}, Voltages.Series.Select(Function(s) s.Points.Count))
            Assert.Equal(230.0, Voltages.Series(0).Points(0).YValues(0), 3)
            Assert.Equal(232.4, Voltages.Series(0).Points(24).YValues(0), 3)

            Using Image As New Bitmap(Voltages.Width, Voltages.Height)
                Voltages.DrawToBitmap(Image, New Rectangle(Point.Empty, Voltages.Size))
                Image.Save(DataFileTests.TempFile("Chart.png"))
                Dim Colours As New HashSet(Of Integer)
                For x As Integer = 0 To Image.Width - 1 Step 3
                    For y As Integer = 0 To Image.Height - 1 Step 3
                        Colours.Add(Image.GetPixel(x, y).ToArgb)
                    Next
                Next
                Assert.True(Colours.Count > 3, Colours.Count & " colours")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheQualityChartPageShowsTheReportOfTheWeek()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Quality.dd2"))))
        Dim Part As clsMemoryPart = MyAnalyzes.Parts("8")
        Dim Page As New objChartPageQuality("8", Part.TableName, "", MyAnalyzes.TypeOM, "", "", "", CDate(Part.ReportInfo.FirstDate), CDate(Part.ReportInfo.LastDate))
        Page.RefreshCharts(Global.MiQen2.My.MyProject.Forms.frmAnalize.PageQuality.QualityReports.GetKey(0), DateInterval.WeekOfYear)

        ' A bar is the required quality (green when met) and the rest of the measured share stacked on it.
        Dim Charts = Descendants(Page).OfType(Of Chart).ToDictionary(Function(c) c.Name)
        With Charts("Frequency")
            Assert.Equal({99.0, 1.0}, .Series.Select(Function(s) s.Points(0).YValues(0)))
            Assert.Equal(Color.LimeGreen, .Series(0).Points(0).Color)
            ' The scale starts one 5 % step below the lowest share.
            Assert.Equal(90.0, .ChartAreas(0).AxisY.Minimum)
        End With
        With Charts("VoltQ1")
            Assert.Equal({99.5, 100.5, 101.5}, .Series(0).Points.Select(Function(p, i) p.YValues(0) + .Series(1).Points(i).YValues(0)))
        End With
    End Sub
End Class
