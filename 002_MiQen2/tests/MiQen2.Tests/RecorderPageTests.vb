''' <summary>
''' Analyses › Recorder A of an opened .dd2: the value columns are sized to their headers, so their values can be read.
''' </summary>
Public Class RecorderPageTests
    <Fact>
    Public Sub EachValueColumnIsAsWideAsItsHeader()
        ShowMainForm()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Recorder.dd2"))))
        Dim Tabs As TabControl = Global.MiQen2.My.MyProject.Forms.frmAnalize.TabControlAnalyzis
        Tabs.SelectedTab = Tabs.TabPages("RecordsA")
        Dim Grid = Tabs.SelectedTab.Controls(0).Controls.OfType(Of objRecorderGridView).Single
        For Each Column As DataGridViewColumn In Grid.Columns
            If Column.Name = "Time" Then Continue For
            Assert.NotEqual("", Column.HeaderText)
            Assert.True(Column.Width >= TextRenderer.MeasureText(Column.HeaderText, Grid.ColumnHeadersDefaultCellStyle.Font).Width, Column.HeaderText & ": " & Column.Width)
            Assert.True(Column.Width > TextRenderer.MeasureText(CStr(Grid.Rows(0).Cells(Column.Index).FormattedValue), Grid.DefaultCellStyle.Font).Width, Column.HeaderText & " value: " & Column.Width)
        Next
    End Sub
End Class
