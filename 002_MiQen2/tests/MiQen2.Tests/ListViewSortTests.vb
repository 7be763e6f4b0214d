''' <summary>
''' Clicking a column of the device lists sorts by it, each click turning the direction.
''' </summary>
Public Class ListViewSortTests

    ''' <summary>
    ''' Reads one column's texts in the list's current item order, so each assertion sees the order
    ''' the last sort left behind.
    ''' </summary>
    Private Shared Function Column(ByVal List As ListView, ByVal Index As Integer) As String()
        Return (From Item As ListViewItem In List.Items Select Item.SubItems(Index).Text).ToArray()
    End Function

    <Fact>
    Public Sub ColumnsSortAsTextOrNumbersAndTurnOnEachClick()
        Dim List As New ListView With {.View = View.Details, .ShowGroups = False}
        List.Columns.Add(New ColHeader("Name", 50, HorizontalAlignment.Left, True))
        List.Columns.Add(New ColHeader("Serial", 50, HorizontalAlignment.Left, True))
        ' The serials 10, 9 and 100 tell number order from text order: as text, descending would
        ' give 9, 100, 10 rather than 100, 10, 9.
        For Each Row In {({"b", "10"}), ({"A", "9"}), ({"c", "100"})}
            List.Items.Add(New ListViewItem(Row))
        Next

        ' Two clicks on one column give opposite directions; on the serial column the first click
        ' comes out descending.
        SortListView(List, 1)
        Assert.Equal({"100", "10", "9"}, Column(List, 1))
        SortListView(List, 1)
        Assert.Equal({"9", "10", "100"}, Column(List, 1))
        SortListView(List, 0)
        Assert.Equal({"c", "b", "A"}, Column(List, 0))
        SortListView(List, 0)
        Assert.Equal({"A", "b", "c"}, Column(List, 0))
    End Sub
End Class
