''' <summary>
''' Shows the alarm records of one memory part month by month. A list docked on the left offers the
''' months that hold alarms, and the grid filling the rest of the panel shows the chosen month.
''' Picking a month passes the date kept in that item's Tag to the grid's RefreshGrid, and MDIForm1
''' shows the wait cursor meanwhile.
''' </summary>
Public Class objPageAlarms
    Inherits Panel

    Private WithEvents ListSelector As objAlarmListMonthSelector
    Private WithEvents AlarmGridView As objAlarmGridView
    Private LastSelected

    Sub New(ByVal Part As MiQen2.clsMemoryPart)

        Me.Dock = DockStyle.Fill
        AlarmGridView = New objAlarmGridView(Part)
        Me.Controls.Add(AlarmGridView)

        ' This is added after the Fill-docked grid because later controls are docked first. The
        ' list takes its 200-pixel strip and the grid fills what is left.
        ListSelector = New objAlarmListMonthSelector(Part.TableName)
        Me.Controls.Add(ListSelector)

    End Sub

    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListSelector.SelectedIndexChanged

        MDIForm1.Cursor = Cursors.WaitCursor

        ' SelectedIndexChanged also fires when the old item is deselected. With nothing selected,
        ' the grid keeps its current rows.
        If sender.SelectedItems.Count > 0 Then AlarmGridView.RefreshGrid(sender.SelectedItems(0).Tag)

        LastSelected = sender.text

        MDIForm1.Cursor = Cursors.Default
    End Sub

End Class

Public Class objAlarmListMonthSelector
    Inherits ListView

    Sub New(ByVal TableName As String)

        Me.Dock = DockStyle.Left
        Me.Width = 200
        Me.MultiSelect = False
        Me.View = View.Details
        Me.HeaderStyle = ColumnHeaderStyle.None
        Me.HideSelection = False

        Items.Clear()
        Columns.Add("", Me.Width - 5)

        If MyAnalyzes.DbConnection.State = ConnectionState.Closed Then MyAnalyzes.DbConnection.Open()

        'GROUP Device
        Me.Groups.Add(New ListViewGroup("1", ResLang.GetString("Res85_MemoryDevice")))

        ' Returns one row per calendar month that has at least one alarm row (AlNo above zero or
        ' Status true). FIRST picks a timestamp inside that month, and rows come newest month
        ' first.
        Dim command As New OleDb.OleDbCommand("SELECT FIRST(T_Stamp) As AlarmMonth FROM " & TableName & " WHERE (AlNo > 0 OR Status = True) " & _
                                                " GROUP BY Month(T_Stamp),Year(T_Stamp) ORDER BY FIRST(T_Stamp) DESC", MyAnalyzes.DbConnection)


        Dim reader As OleDb.OleDbDataReader = command.ExecuteReader()

        Dim item As ListViewItem
        Dim Dat As Date

        Do While reader.Read()
            Dat = CDate(reader("AlarmMonth"))
            item = New ListViewItem(StrConv(Format(Dat.Date, "MMMM yyyy"), VbStrConv.ProperCase))
            item.Tag = Dat.Date

            Dim MyGroup As New ListViewGroup(Dat.Year.ToString, Dat.Year.ToString)
            If Not Me.Groups.Contains(MyGroup) Then Me.Groups.Add(MyGroup)

            item.Group = Me.Groups(Dat.Year.ToString)
            ' Inserting each item at the top reverses the query order, so Items run from the
            ' oldest month to the newest. Item 0 selected below is therefore the oldest month.
            Me.Items.Insert(0, item)
        Loop
        reader.Close()
        command.Dispose()

        If Me.Items.Count > 0 Then
            Me.Items.Item(0).Selected = True
            MDIForm1.Cursor = Cursors.Default
        End If

    End Sub


End Class
