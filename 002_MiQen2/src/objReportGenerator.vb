' Builds a PDF power-quality report from an objQualityReport with MigraDocCore and saves it with
' PdfSharpCore. The constructor computes the report's PDF statistics, sets document metadata and
' adds styles. CreateReport passes the shared document to an objMiGraPdf helper, which fills it
' with the title, tables, chart and one numbered chapter per group. SaveReport renders the
' document, so it should follow CreateReport.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering


Public Class objReportGenerator

    ''' <summary>
    ''' The one document that the constructor styles, CreateReport fills and SaveReport renders.
    ''' </summary>
    Private MyDocument As New MigraDocCore.DocumentObjectModel.Document
    Private Report As objQualityReport

    ''' <summary>
    ''' The same blue goes to objMiGraPdf and to the Title and ChapterBlue styles.
    ''' </summary>
    Private FillColorBlue As Color = Colors.SteelBlue
    Private FillColorGray As Color = Colors.Gainsboro

    Private StandardName As String

    Public Sub New(ByVal MyReport As objQualityReport)
        Report = MyReport
        ' Statistics are computed before any content is added, because CreateReport later reads
        ' Report.Pdf, for example HarmonicsHaveData.
        Report.GetReportStatisticsPdf()
        StandardName = MyAnalyzes.InfoPrint.Standard
        MyDocument.Info.Title = "PQ Report"
        MyDocument.Info.Subject = StandardName
        MyDocument.Info.Author = MyApp.Name & " 2.1"
        AddStyles()
        Obrazec.MdiStatusBar_Povecaj(1)
    End Sub

    Public Sub CreateReport()
        Dim MyPdf As New objMiGraPdf(MyDocument, Report, FillColorBlue, FillColorGray)

        MyPdf.AddReportTitle(MyDocument, StandardName)
        MyPdf.AddInfoPartTable(MyDocument)
        MyPdf.AddReportTable(MyDocument)
        MyPdf.AddReportChart(MyDocument)
        MyPdf.AddFooter(MyDocument)
        MyPdf.NewPage(MyDocument)
        MyPdf.AddHeader(MyDocument)
        MyPdf.SortGroups()
        ' Chapters are numbered in sorted group order, so the third group is titled "3. " plus its
        ' text. As a Byte, the counter cannot go past 255.
        Dim Chaptercounter As Byte = 1, MyGroup As KeyValuePair(Of String, objQParamGroupPdf), MyParam As KeyValuePair(Of String, objQParamsPdf)
        For Each MyGroup In MyPdf.Groups
            If MyGroup.Value.PageBreak Then MyPdf.NewPage(MyDocument)
            MyPdf.AddChapter(MyDocument, Chaptercounter & ". " & MyGroup.Value.Text)
            Chaptercounter += 1
            For Each MyParam In MyGroup.Value.Params
                MyPdf.AddParamTable(MyDocument, MyParam.Value)
            Next
            ' Only the Dip, Swell and Har groups get statistics after their parameter tables.
            Select Case MyGroup.Key
                Case "Dip" : MyPdf.AddStatisticsDips(MyDocument)
                Case "Swell" : MyPdf.AddStatisticsSwells(MyDocument)
                Case "Har"
                    MyPdf.AddStatisticsHarmonics(MyDocument)
                    ' The three harmonic charts start a new page and are skipped when there is no
                    ' harmonic data.
                    If Report.Pdf.HarmonicsHaveData Then
                        MyPdf.NewPage(MyDocument)
                        MyPdf.AddHarmonicChart(MyDocument, 1)
                        MyPdf.AddHarmonicChart(MyDocument, 2)
                        MyPdf.AddHarmonicChart(MyDocument, 3)
                    End If
            End Select
        Next
    End Sub

    Public Sub SaveReport(ByVal FileName As String)
        ' The font resolver is a global PdfSharpCore setting. It is replaced only when it is not
        ' already a PdfFontResolver.
        If Not TypeOf PdfSharpCore.Fonts.GlobalFontSettings.FontResolver Is PdfFontResolver Then PdfSharpCore.Fonts.GlobalFontSettings.FontResolver = New PdfFontResolver()
        Dim renderer As PdfDocumentRenderer = New PdfDocumentRenderer(True)
        renderer.Document = MyDocument
        renderer.RenderDocument()
        renderer.PdfDocument.Save(FileName)
    End Sub

#Region "PRIVATE"

    ''' <summary>
    ''' Each style derives from Normal, and ChapterBlue derives from Chapter, keeping its 11-point
    ''' size.
    ''' </summary>
    Private Sub AddStyles()
        Dim style As Style = MyDocument.Styles("Normal")
        style.Font.Name = "Verdana"
        style.Font.Size = 10
        style = MyDocument.Styles.AddStyle("Title", "Normal")
        style.Font.Name = "Arial"
        style.Font.Size = 19
        style.Font.Color = FillColorBlue
        style.ParagraphFormat.SpaceAfter = 6
        style = MyDocument.Styles.AddStyle("Chapter", "Normal")
        style.Font.Size = 11
        style.ParagraphFormat.SpaceAfter = 6
        style = MyDocument.Styles.AddStyle("ChapterBlue", "Chapter")
        style.Font.Color = FillColorBlue
        style.ParagraphFormat.SpaceAfter = 4
        style = MyDocument.Styles.AddStyle("W", "Normal")
        style.Font.Color = Colors.White
        style.ParagraphFormat.SpaceAfter = 2
        style.ParagraphFormat.SpaceBefore = 2
        style = MyDocument.Styles.AddStyle("R", "Normal")
        style.Font.Color = Colors.Red
        style = MyDocument.Styles.AddStyle("G", "Normal")
        style.Font.Color = Colors.DarkGray
        style = MyDocument.Styles.AddStyle("Hidden", "Normal")
        style.Font.Size = 1
        style.Font.Color = Colors.White
    End Sub

#End Region

End Class
