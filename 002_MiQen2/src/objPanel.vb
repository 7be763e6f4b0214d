' Table layout panel that fills its parent, with one row or column style per entry of the size
' arrays.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objPanel
    Inherits Windows.Forms.TableLayoutPanel

    Public Sub New(ByVal newName As String, ByVal newRows() As Single, ByVal SizeTypeRows() As Integer, ByVal newCols() As Single, ByVal SizeTypeCols() As Integer)

        Me.Name = newName

        Me.RowStyles.Clear()
        Me.ColumnStyles.Clear()

        Me.RowCount = newRows.Length
        Me.ColumnCount = newCols.Length

        Dim I As Byte = 0
        For Each item In newRows
            ' Sizes pair by index with SizeTypeRows, whose integers are cast to SizeType, e.g. 2
            ' means Percent; the type array must be at least as long.
            Me.RowStyles.Add(New RowStyle(CType(SizeTypeRows(I), SizeType), item))
            I += 1
        Next

        I = 0
        For Each item In newCols
            Me.ColumnStyles.Add(New ColumnStyle(CType(SizeTypeCols(I), SizeType), item))
            I += 1
        Next

        Me.BackColor = Color.FromKnownColor(KnownColor.Window)
        Me.Dock = DockStyle.Fill

    End Sub


End Class
