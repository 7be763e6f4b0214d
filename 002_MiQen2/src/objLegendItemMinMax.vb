' Builds a legend row of four text cells, each with its own text, alignment, colour and Tag key.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objLegendItemMinMax
    Inherits LegendItem

    Public Sub New(ByVal Text() As String, ByVal MeasKey() As String, ByVal Colors() As Color, ByVal Alignments() As ContentAlignment)
        Me.ImageStyle = LegendImageStyle.Line

        ' Each of the four input arrays needs at least four elements, or indexing throws here.
        For x As Integer = 0 To 3
            Me.Cells.Add(LegendCellType.Text, Text(x), Alignments(x))
            Me.Cells(x).ForeColor = Colors(x)
            Me.Cells(x).Tag = MeasKey(x)        'Kljuc za shrambo (slovar) merilnih enot (Chart_Paint)
        Next
    End Sub

End Class
