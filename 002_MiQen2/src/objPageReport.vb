''' <summary>
''' Builds the memory summary page. PanelMain stacks blank spacer labels, a blue title and a list of
''' device and transfer details. objPageReportListView reads its values from MyAnalyzes when it is
''' constructed, and along the way copies the serial number, description and location into
''' MyAnalyzes.InfoPrint. It also undoes every selection, so the list only displays.
''' </summary>
Public Class objPageReport

    Public PanelMain As objPanel

    Sub New()

        PanelMain = New objPanel("MainPanel", _
                                  New Single() {10, 40, 7, 100, 15}, _
                                  New Integer() {1, 1, 1, 2, 1}, _
                                  New Single() {15, 100, 15}, _
                                  New Integer() {1, 2, 1})

        ' Controls are added in this order: four spacer labels, the title, five more spacers, then
        ' the list, eleven in all.
        AddEmptyLabel(PanelMain, 4)
        PanelMain.Controls.Add(New objPanelLabel(ResLang.GetString("Res85_MemorySummary"), Color.CornflowerBlue, New Font("Tahoma", 13), ContentAlignment.MiddleLeft))
        AddEmptyLabel(PanelMain, 5)

        PanelMain.Controls.Add(New objPageReportListView)

    End Sub

    '*** Function dodaje prazan Label samo da uveca razmak ***
    '---------------------------------------------------------
    Private Sub AddEmptyLabel(ByVal Panel As objPanel, ByVal NoLabels As Byte)
        ' A NoLabels of zero adds nothing. Each spacer has empty text on the window background
        ' colour.
        For index As Integer = 1 To NoLabels
            Panel.Controls.Add(New objPanelLabel("", Color.FromKnownColor(KnownColor.Window), New Font("Arial", 8), ContentAlignment.MiddleLeft))
        Next
    End Sub

End Class

Public Class objPageReportListView
    Inherits ListView

    Public Sub New()
        Me.Items.Clear()

        Me.Dock = DockStyle.Fill
        Me.MultiSelect = False
        Me.View = View.Details
        ' With scrolling off, rows beyond the control's height cannot be reached.
        Me.Scrollable = False
        Me.HeaderStyle = ColumnHeaderStyle.None

        Me.Columns.Add("", 160)
        Me.Columns.Add("", 160)
        Me.Columns.Add("", 500)

        'GROUP Device
        Me.Groups.Add(New ListViewGroup("1", ResLang.GetString("Res85_MemoryDevice")))
        Me.Groups.Add(New ListViewGroup("2", ResLang.GetString("Res85_MemoryTransfer")))

        Dim item As New ListViewItem(ResLang.GetString("Res13_frmDevices_03"))
        item.SubItems.Add(MyAnalyzes.TypeOM)
        item.Group = Me.Groups("1")
        Me.Items.Add(item)

        ' InfoPrint.SerNo is set here as a side effect of building the view, from the same I_SerNo
        ' setting shown in the next row.
        MyAnalyzes.InfoPrint.SerNo = MyAnalyzes.MemorySett.Settings("I_SerNo").Text

        item = New ListViewItem(ResLang.GetString("Res13_frmDevices_04"))
        item.SubItems.Add(MyAnalyzes.MemorySett.Settings("I_SerNo").Text)
        item.Group = Me.Groups("1")
        Me.Items.Add(item)

        item = New ListViewItem(ResLang.GetString("Res13_frmDevices_05"))
        item.SubItems.Add(MyAnalyzes.MemorySett.Settings("I_SoftVer").Text)
        item.Group = Me.Groups("1")
        Me.Items.Add(item)

        ' MemoryType 1 reads the description and location from S_Desc1 and S_Desc2. Any other type
        ' reads them from S_Desc5 and S_Desc1, so there S_Desc1 holds the location. Both values
        ' are trimmed.
        If MyAnalyzes.MemoryType = 1 Then
            MyAnalyzes.InfoPrint.Description = Trim(MyAnalyzes.MemorySett.Settings("S_Desc1").Text)
            MyAnalyzes.InfoPrint.Location = Trim(MyAnalyzes.MemorySett.Settings("S_Desc2").Text)
        Else
            MyAnalyzes.InfoPrint.Description = Trim(MyAnalyzes.MemorySett.Settings("S_Desc5").Text)
            MyAnalyzes.InfoPrint.Location = Trim(MyAnalyzes.MemorySett.Settings("S_Desc1").Text)
        End If

        item = New ListViewItem(ResLang.GetString("Res13_frmDevices_Description") & ":")
        item.SubItems.Add(MyAnalyzes.InfoPrint.Description)
        item.Group = Me.Groups("1")
        Me.Items.Add(item)

        item = New ListViewItem(ResLang.GetString("Res13_frmDevices_Location") & ":")
        item.SubItems.Add(MyAnalyzes.InfoPrint.Location)
        item.Group = Me.Groups("1")
        Me.Items.Add(item)

        'GROUP Transfer
        item = New ListViewItem(ResLang.GetString("Res85_TransferDate"))
        item.SubItems.Add(MyAnalyzes.ReportDate)
        item.Group = Me.Groups("2")
        Me.Items.Add(item)

        ' Adds one row per entry of MyAnalyzes.Parts, in its enumeration order: the part's Text,
        ' its ReportInfo text, then its dates in the wide third column.
        For Each Part As KeyValuePair(Of String, clsMemoryPart) In MyAnalyzes.Parts
            item = New ListViewItem(Part.Value.Text)
            item.SubItems.Add(Part.Value.ReportInfo.ToString)
            item.SubItems.Add(Part.Value.ReportInfo.ToStringDates)
            item.Group = Me.Groups("2")
            Me.Items.Add(item)
        Next

    End Sub

    Private Sub List_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles Me.ItemSelectionChanged
        ' Clearing the item inside the handler undoes each selection, whether made by mouse or
        ' keyboard.
        e.Item.Selected = False
    End Sub
End Class
