''' <summary>
''' Forwards group changes and refresh requests to its parameter selector and recorder chart.
''' </summary>
Public Class objParamSelectAndChartRecorder
    Inherits objPanel
    Private ChartRecorder As objChartRecorder
    Private ParamSelector As objParamSelector
    Private PageRecorder As objChartPageRecorder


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
