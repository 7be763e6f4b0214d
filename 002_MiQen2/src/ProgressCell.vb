''' <summary>
''' Grid column that shows a Single percentage as a horizontal bar with a percent label. Each cell
''' formats to a blank 1x1 bitmap, so the image-cell base paints only background, borders and an
''' empty image. The override then draws the bar and label on top. Values are percents, so 100 fills
''' roughly the full cell width.
''' </summary>
Public Class ProgressColumn
    Inherits DataGridViewImageColumn

    Public Sub New()
        CellTemplate = New ProgressCell
        Width = 120
        HeaderText = ResLang.GetString("Res85_Used")
    End Sub
End Class

Public Class ProgressCell
    Inherits DataGridViewImageCell

    Public Sub New()
        MyBase.New()
        ' Single matches the CType in Paint, so stored values need no other conversion.
        ValueType = GetType(Single)
    End Sub

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object
        ' A Static local in an instance method exists once per cell object: the bitmap is made on
        ' the first call and returned on every later one.
        Static nullImage As Bitmap = New Bitmap(1, 1, Drawing.Imaging.PixelFormat.Format32bppArgb)
        Return nullImage
    End Function

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' A Nothing value converts to 0 and falls to the text-only branches.
        Dim progressVal = CType(value, Single)
        ' Percent to fraction, e.g. 50 becomes 0.5.
        Dim percentage = progressVal / 100.0F
        Dim foreColorBrush As Brush = New SolidBrush(cellStyle.ForeColor)
        ' The base paints first so the bar and text are drawn over its background.
        MyBase.Paint(g, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

        If percentage > 0.0 Then
            ' The bar is inset one pixel and shrunk by 4: in a 120-pixel cell at 50 percent,
            ' 0.5*120-4 gives 56 pixels.
            g.FillRectangle(Brushes.CornflowerBlue, cellBounds.X + 1, cellBounds.Y + 1, Convert.ToInt32((percentage * cellBounds.Width - 4)), cellBounds.Height - 4)
            g.DrawString(progressVal.ToString & ResLang.GetString("Res01_00_Percent"), cellStyle.Font, foreColorBrush, cellBounds.X + 6, cellBounds.Y + 3)
        ElseIf Me.DataGridView.CurrentCell IsNot Nothing AndAlso Me.DataGridView.CurrentCell.RowIndex = rowIndex Then
            Using selectionForeBrush As New SolidBrush(cellStyle.SelectionForeColor)
                g.DrawString(progressVal.ToString & ResLang.GetString("Res01_00_Percent"), cellStyle.Font, selectionForeBrush, cellBounds.X + 6, cellBounds.Y + 3)
            End Using
        Else
            g.DrawString(progressVal.ToString & ResLang.GetString("Res01_00_Percent"), cellStyle.Font, foreColorBrush, cellBounds.X + 6, cellBounds.Y + 3)
        End If
        ' Disposed by hand because, unlike the selection brush, this one is not in a Using block.
        foreColorBrush.Dispose()
    End Sub

End Class
