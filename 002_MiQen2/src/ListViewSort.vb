''' <summary>
''' A ListView column that remembers its sort direction (Obrazec.SortListView toggles it).
''' </summary>
Public Class ColHeader
    Inherits ColumnHeader
    Public ascending As Boolean

    Public Sub New(ByVal text As String, ByVal width As Integer, ByVal align As HorizontalAlignment, ByVal asc As Boolean)
        Me.Text = text
        Me.Width = width
        Me.TextAlign = align
        Me.ascending = asc
    End Sub
End Class

''' <summary>
''' Holds a ListViewItem with the column it is sorted by. SortComparer orders by that column's
''' text, as numbers or dates where both texts are such.
''' </summary>
Public Class SortWrapper
    Friend sortItem As ListViewItem
    Friend sortColumn As Integer

    Public Sub New(ByVal Item As ListViewItem, ByVal iColumn As Integer)
        sortItem = Item
        sortColumn = iColumn
    End Sub

    Public ReadOnly Property Text() As String
        Get
            If sortColumn < sortItem.SubItems.Count Then Return sortItem.SubItems(sortColumn).Text
            Return ""
        End Get
    End Property

    Public Class SortComparer
        Implements IComparer
        Private ascending As Boolean

        Public Sub New(ByVal asc As Boolean)
            ascending = asc
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim xText As String = CType(x, SortWrapper).Text
            Dim yText As String = CType(y, SortWrapper).Text
            Dim Result As Integer
            If IsNumeric(xText) AndAlso IsNumeric(yText) Then
                Result = CDbl(xText).CompareTo(CDbl(yText))
            ElseIf IsDate(xText) AndAlso IsDate(yText) Then
                Result = CDate(xText).CompareTo(CDate(yText))
            Else
                Result = String.Compare(xText, yText, True)
            End If
            If ascending Then Return Result Else Return -Result
        End Function
    End Class
End Class
