''' <summary>
''' Analyses › Recorder A of an opened .dd2: the value columns are sized to their headers.
''' </summary>
Public Class RecorderPageTests
    <Fact>
    Public Sub EachValueColumnIsAsWideAsItsHeader()
        Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Recorder.dd2"))))
        Dim Grid = Global.MiQen2.My.MyProject.Forms.frmAnalize.TabControlAnalyzis.TabPages("RecordsA").Controls(0).Controls.OfType(Of objRecorderGridView).Single
        For Each Column As DataGridViewColumn In Grid.Columns
            If Column.Name = "Time" Then Continue For
            Assert.NotEqual("", Column.HeaderText)
            Assert.True(Column.Width >= TextRenderer.MeasureText(Column.HeaderText, Grid.ColumnHeadersDefaultCellStyle.Font).Width, Column.HeaderText & ": " & Column.Width)
        Next
    End Sub
End Class
