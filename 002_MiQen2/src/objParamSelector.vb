' Shows a drop-down toolbar button for choosing a measuring group, and a checkbox list for
' choosing which of that group's parameters are plotted on a chart recorder. Choosing a group
' rebuilds the chart series and the list together, one series and one list item per parameter,
' linked by field name. Checking or unchecking an item then turns the matching series on or off.
' The chart recorder, group dictionary and page recorder are passed in by the constructor and
' shared with the caller.
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting


Public Class objParamSelector
    Inherits Panel
    Public WithEvents btnParameter As New ToolStripDropDownButton
    Private WithEvents chkList As New ListView

    Dim ChartRecorder As objChartRecorder
    Dim Groups As New Dictionary(Of Int16, clsMeasuringGroup)
    Dim PageRecorder As objChartPageRecorder

    ''' <summary>
    ''' The list is added before the toolbar so that the top-docked toolbar takes its strip first
    ''' and the filled list takes the remaining space.
    ''' </summary>
    Sub New(ByVal MyChartRecorder As objChartRecorder, ByVal MyGroups As Dictionary(Of Int16, clsMeasuringGroup), ByVal MyPageRecorder As objChartPageRecorder)
        ChartRecorder = MyChartRecorder
        Groups = MyGroups
        PageRecorder = MyPageRecorder
        Dock = DockStyle.Fill

        chkList.Dock = DockStyle.Fill
        chkList.View = View.Details
        chkList.HeaderStyle = ColumnHeaderStyle.None
        chkList.CheckBoxes = True
        chkList.Columns.Add("C1", "", 110)
        Me.Controls.Add(chkList)

        Dim MyToolBar As New ToolStrip
        MyToolBar.Dock = DockStyle.Top
        MyToolBar.GripStyle = ToolStripGripStyle.Hidden
        MyToolBar.CanOverflow = True
        MyToolBar.Items.Add(btnParameter)
        Me.Controls.Add(MyToolBar)
    End Sub

    Sub btnParameter_Click(sender As Object, e As EventArgs) Handles btnParameter.Click
        ' A click on the button itself is ignored. Only drop-down items go on, and each item's Tag
        ' must hold a group key that parses as a Short.
        If sender Is btnParameter Then Exit Sub
        MDIForm1.Cursor = Cursors.WaitCursor
        ChangeGroup(CShort(sender.tag.ToString), sender.Text)
        MDIForm1.Cursor = Cursors.Default
    End Sub

  Public Sub ChangeGroup(ByVal GroupKey As Int16, ByVal GroupText As String)
    ' Key 0 is never loaded. Picking the group whose text is already shown skips the rebuild.
    If GroupKey = 0 Then Exit Sub
    If btnParameter.Text = GroupText Then Exit Sub

    btnParameter.Text = GroupText

    ChartRecorder.Tag = GroupKey
    chkList.Items.Clear()

    ChartRecorder.Series.Clear()
    ChartRecorder.Series.Clear()
    ChartRecorder.ChartAreas(0).AxisY.CustomLabels.Clear()

    ' Bar groups start with only the first parameter checked, and other groups start with the
    ' first three. For example, a line group with five parameters has items 1–3 checked and items
    ' 4–5 unchecked.
    Dim CheckMax As Byte = 3
    Dim CheckCount As Byte = 1
    If xb_Deklaracije.MySMA.MeasurGroups(CStr(GroupKey)).ChartBar = True Then
      CheckMax = 1
    End If

    ChartRecorder.MeasGroup = GroupKey

    Dim MyListViewItem As ListViewItem
    Dim KVP As KeyValuePair(Of Short, objRecordingParam)
    Dim FieldName As String
    Dim Header As String

    For Each KVP In Groups(GroupKey).Params
      FieldName = KVP.Value.FieldName

      ChartRecorder.Series.Add(FieldName)
      ChartRecorder.Series(FieldName).ChartArea = "Area1"
      ChartRecorder.Series(FieldName).XValueType = DataVisualization.Charting.ChartValueType.DateTime

      ' Bar groups draw columns from a zero baseline. Other groups draw fast lines, and their axis
      ' is not forced to include zero.
      If xb_Deklaracije.MySMA.MeasurGroups(CStr(GroupKey)).ChartBar = True Then
        ChartRecorder.Series(FieldName).ChartType = DataVisualization.Charting.SeriesChartType.Column
        ChartRecorder.ChartAreas(0).AxisY.IsStartedFromZero = True
      Else
        ChartRecorder.Series(FieldName).ChartType = DataVisualization.Charting.SeriesChartType.FastLine
        ChartRecorder.ChartAreas(0).AxisY.IsStartedFromZero = False
      End If
      ChartRecorder.Series(FieldName).Tag = KVP.Value.Unit

      Header = xb_Deklaracije.MyAnalyzes.MemorySett.Proc100.GetTextRecorderHeader(KVP.Value.ParamCode, _
                                      KVP.Value.HarmonicNo, KVP.Value.ParamFunc, False, False)

      MyListViewItem = New ListViewItem
      MyListViewItem.Text = Header
      ' The Tag keeps the field name so that chkList_ItemChecked can find this item's series
      ' again.
      MyListViewItem.Tag = KVP.Value.FieldName
      If CheckCount <= CheckMax Then
        MyListViewItem.Checked = True
      Else
        MyListViewItem.Checked = False
      End If
      ' Palette colours are applied to the series here, so the series colour is set before it is
      ' copied to the item's text. The list then doubles as a colour legend.
      ChartRecorder.ApplyPaletteColors()
      MyListViewItem.ForeColor = ChartRecorder.Series(FieldName).Color
      chkList.Items.Add(MyListViewItem)

      CheckCount += 1


    Next

    ' Only group 71 lets the Y-axis labels auto-fit.
    If GroupKey = 71 Then
      ChartRecorder.ChartAreas(0).AxisY.IsLabelAutoFit = True
    Else
      ChartRecorder.ChartAreas(0).AxisY.IsLabelAutoFit = False
    End If

    ChartRecorder.RefreshChart()

  End Sub

    Sub RefreshList()
        chkList.Refresh()
    End Sub


    Private Sub chkList_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles chkList.ItemSelectionChanged
        ' Selection is cleared at once, so the checkbox and the coloured text are the only visible
        ' state.
        e.Item.Selected = False
    End Sub

    Private Sub chkList_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles chkList.ItemChecked
        Dim strFieldName As String = e.Item.Tag
        ' If no series has the plain field name, the name with the "_Scaled" suffix is used
        ' instead.
        If IsNothing(ChartRecorder.Series.FindByName(strFieldName)) Then
            strFieldName &= "_Scaled"
        End If

        ChartRecorder.Series(strFieldName).Enabled = e.Item.Checked
        ' After a series is shown or hidden, the units and the automatic axis values are worked
        ' out again for the series that are now visible.
        ChartRecorder.SetUnit(Groups)
        ChartRecorder.ResetAutoValues()
    End Sub
End Class
