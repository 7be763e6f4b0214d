' Builds a column chart with one column per alarm, each starting at zero, plus legends that list
' the alarms eight to a block with a marker item per alarm. The constructor relies on
' objChartStyleIni to create area "Area1" first, because every later setting goes through
' ChartAreas(0) or that name. Points, axis labels and legend items are all added in one nested
' loop, so they share the same alarm numbering. A right click opens a popup menu on the
' measurement form. Resizing fits the first alarm legend and copies its font size to the others.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objAlarmChart
    Inherits Chart
    Dim AlarmsCount As Byte

    Public Sub New(newName As String, newAlarmsCount As Byte)
        Dim ChartStyle As objChartStyleIni
        Dim LegendStyle As objLegendStyleIni
        Me.Name = newName
        AlarmsCount = newAlarmsCount
        'Prepare a chart to be shown on the screen
        ChartStyle = New objChartStyleIni(Me, True, False, New Point(7, 55), New Size(90, 42))
        ' The axis runs from 0.4 to AlarmsCount + 0.5, so the columns at x = 1..AlarmsCount fit
        ' inside it with a small margin at each end.
        Me.ChartAreas(0).AxisX.Interval = 8
        Me.ChartAreas(0).AxisX.IntervalOffset = 0.1
        Me.ChartAreas(0).AxisX.Minimum = 0.4
        Me.ChartAreas(0).AxisX.Maximum = AlarmsCount + 0.5
        Me.ChartAreas(0).AxisY.Title = ResLang.GetString("Res60_MeasRes_Event") 'tri besede v svojem jeziku (priredimo spremenljivko iz Merilne kartice) - EVENT
        Me.ChartAreas(0).AxisX.Title = ResLang.GetString("Res60_MeasRes_AlarmNo") 'tri besede v svojem jeziku (priredimo spremenljivko iz Merilne kartice) - ALARM No.
        Me.ChartAreas(0).AxisX.TitleAlignment = StringAlignment.Far
        Me.ChartAreas(0).Area3DStyle.PointDepth = 7
        Me.Series.Add("Series1")
        Me.Series(0).ChartArea = "Area1"
        Me.Series(0).ChartType = SeriesChartType.Column
        Me.Series(0).Color = Color.CornflowerBlue
        Me.Series(0).IsVisibleInLegend = False
        Me.Legends.Add("Alarms1")
        Me.Legends.Add("Alarms2")
        LegendStyle = New objLegendStyleIni(Me.Legends(0), New Point(1, 3), New Size(23, 42), StringAlignment.Center)
        LegendStyle = New objLegendStyleIni(Me.Legends(1), New Point(26, 3), New Size(23, 42), StringAlignment.Center)
        ' Thirty-two alarms need four legend blocks spread across the top. Any other count keeps
        ' two blocks, and the Else branch styles them again at X 10 and 35 so they sit nearer the
        ' centre.
        If AlarmsCount = 32 Then
            Me.Legends.Add("Alarms3")
            Me.Legends.Add("Alarms4")
            LegendStyle = New objLegendStyleIni(Me.Legends(2), New Point(51, 3), New Size(23, 42), StringAlignment.Center)
            LegendStyle = New objLegendStyleIni(Me.Legends(3), New Point(76, 3), New Size(23, 42), StringAlignment.Center)
        Else
            LegendStyle = New objLegendStyleIni(Me.Legends(0), New Point(10, 3), New Size(23, 42), StringAlignment.Center)
            LegendStyle = New objLegendStyleIni(Me.Legends(1), New Point(35, 3), New Size(23, 42), StringAlignment.Center)
        End If


        Dim i As Integer
        Dim AlarmNo As Byte
        Dim j As Integer
        ' Integer division gives one legend block per eight alarms. With 16 alarms, i runs 0..1,
        ' and with 32 it runs 0..3, matching the legends added above.
        For i = 0 To AlarmsCount \ 8 - 1
            For j = 1 To 8
                ' Points are added in order, so alarm AlarmNo is at point index AlarmNo - 1. For
                ' example, i = 1 and j = 3 gives AlarmNo 11, which is point index 10.
                AlarmNo = i * 8 + j
                Me.Series(0).Points.AddY(0)
                Me.Series(0).Points(AlarmNo - 1).CustomProperties = "DataKey=Al_Ev" & AlarmNo
                ' The label spans 10.5 to 11.5 for alarm 11, so it is centred under that column.
                Me.ChartAreas(0).AxisX.CustomLabels.Add(AlarmNo - 0.5, AlarmNo + 0.5, CStr(AlarmNo))
                Me.Legends(i).CustomItems.Add(New objLegendItemAlarm(AlarmNo))
            Next
        Next

        Me.Legends.Add("Legend1")
        Me.Legends("Legend1").BackColor = Color.WhiteSmoke
        Me.Legends("Legend1").ShadowColor = Color.LightGray
        Me.Legends("Legend1").ShadowOffset = 1
        Me.Legends("Legend1").TextWrapThreshold = 100
        Me.Legends("Legend1").Alignment = StringAlignment.Center
        Me.Legends("Legend1").Docking = Docking.Bottom
        Me.Legends("Legend1").LegendStyle = DataVisualization.Charting.LegendStyle.Row
        Me.Legends("Legend1").CustomItems.Add(New objLegendItemPower(ResLang.GetString("Res60_MeasRes_AlarmStatistics"), Color.CornflowerBlue))

        ' This legend sits inside Area1 on its left side and starts hidden.
        Me.Legends.Add("Upgrade")
        Me.Legends("Upgrade").BackColor = Color.WhiteSmoke
        Me.Legends("Upgrade").BorderColor = Color.LightGray
        Me.Legends("Upgrade").DockedToChartArea = "Area1"
        Me.Legends("Upgrade").Alignment = StringAlignment.Center
        Me.Legends("Upgrade").Docking = Docking.Left
        Me.Legends("Upgrade").Enabled = False
        Me.Legends("Upgrade").CustomItems.Add(New objLegendItemPower(ResLang.GetString("Res99_06_Msg_AlarmEventsUpgrade"), Color.Transparent))

    End Sub
    ''' <summary>Odpre kontektni menu za prikaz trenutnega grafa ali tabele (primer: U,I,P,Q,S,PF,cos f, THD)</summary>
    Private Sub Chart_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only a right click does anything. Which popup opens depends on whether the measurements
        ' are running in simulation mode.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If MyMeasurements.Simulation Then
                With frmMeritve.PopupSimulation
                    .Show(Me, e.Location)
                End With
            Else
                frmMeritve.PopUpMeassurements()
                frmMeritve.PopupGrid.Show(Me, e.Location)
            End If
        End If
    End Sub

    Private Sub Chart_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' With 16 alarms there are no Alarms3 or Alarms4 legends. Any line that fails, such as
        ' those lookups, is skipped, and the remaining font updates still run.
        On Error Resume Next
        ' Alarms1 is sized to the chart height, and its font size then drives all the other
        ' legends. The two bottom and side legends use that size minus one point.
        frmMeritve.AutoFitLegend(Legends("Alarms1"), Me.Height, 0, 1.7F)
        Legends("Alarms2").Font = New Font("Arial", Legends("Alarms1").Font.Size)
        Legends("Alarms3").Font = New Font("Arial", Legends("Alarms1").Font.Size)
        Legends("Alarms4").Font = New Font("Arial", Legends("Alarms1").Font.Size)
        Legends("Legend1").Font = New Font("Arial", Legends("Alarms1").Font.Size - 1)
        Legends("Upgrade").Font = New Font("Arial", Legends("Alarms1").Font.Size - 1)

    End Sub

End Class
