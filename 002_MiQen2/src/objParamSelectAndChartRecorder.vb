''' <summary>
''' A panel that lays out a parameter selector beside a recorder chart, both built for the same
''' page. The selector is handed the chart, and the public methods simply forward to the selector or
''' to the chart.
''' </summary>
Public Class objParamSelectAndChartRecorder
    Inherits objPanel
    Private ChartRecorder As objChartRecorder
    Private ParamSelector As objParamSelector
    Private PageRecorder As objChartPageRecorder

    ''' <summary>
    ''' One row: the parameter selector, as wide as the longest group name, beside the chart.
    ''' </summary>
    Public Sub New(ByVal MemoryPartKey As String, ByVal Groups As Dictionary(Of Short, clsMeasuringGroup), ByVal Page As objChartPageRecorder, ByVal MeasGroupMaxLen As Integer)
        MyBase.New(MemoryPartKey, {100}, {2}, {MeasGroupMaxLen, 100}, {1, 2})
        PageRecorder = Page
        ' The chart is created first because the selector's constructor takes it.
        ChartRecorder = New objChartRecorder(Page)
        ChartRecorder.Dock = DockStyle.Fill
        ParamSelector = New objParamSelector(ChartRecorder, Groups, Page)
        Controls.Add(ParamSelector, 0, 0)
        Controls.Add(ChartRecorder, 1, 0)
    End Sub

    Public Sub ChangeGroup(ByVal GroupKey As Short, ByVal GroupText As String)
        ParamSelector.ChangeGroup(GroupKey, GroupText)
    End Sub

    Public Sub RefreshChart()
        ChartRecorder.RefreshChart()
    End Sub

    Public Sub RefreshList()
        ParamSelector.RefreshList()
    End Sub

End Class
