Imports System.IO
Imports MiQen2.OleDb

''' <summary>
''' The .dd2 data file: made, written and opened again through Datoteka.OpenDataFile,
''' which reads it through the OleDb stand-in and builds the analyses window.
''' </summary>
Public Class DataFileTests

    Friend Shared Function TempFile(ByVal Name As String) As String
        Return Path.Combine(Path.GetTempPath(), "MiQen2.Tests", Name)
    End Function

    <Fact>
    Public Sub ADataFileOpensInTheAnalysesWindow()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(TempFile("Open.dd2"))))

        Assert.Equal("MX350", MyAnalyzes.TypeOM)
        Assert.Equal({"1", "5", "6", "8"}, MyAnalyzes.Parts.Keys.OrderBy(Function(k) k))
        Assert.Equal(4, MyAnalyzes.Parts("1").RecordedParameters.Count)
        With MyAnalyzes.Parts("1").ReportInfo
            Assert.Equal(96, .RecordCount)
            Assert.Equal(DataFile.FirstRecord, CDate(.FirstDate))
            Assert.Equal(#3/4/2024#, CDate(.LastDate))
        End With
        Assert.Equal({"Summary", "RecordsA", "Alarms", "Q_Data", "Q_Report"}.Length - 1, Global.MiQen2.My.MyProject.Forms.frmAnalize.TabControlAnalyzis.TabPages.Count)

        ' The alarm month selector (FIRST, Month, Year): one item a month with an alarm, earliest first.
        Dim Selector = Global.MiQen2.My.MyProject.Forms.frmAnalize.TabControlAnalyzis.TabPages.Item("Alarms").Controls(0).Controls.OfType(Of objAlarmListMonthSelector).Single
        Assert.Equal({#2/10/2024#, #3/2/2024#}, Selector.Items.Cast(Of ListViewItem).Select(Function(i) CDate(i.Tag)))
    End Sub
End Class
