Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Chart with three single-point bar series, one per phase, whose axis titles, plot-area margins
''' and labels depend on the chart name and the page it is built for.
''' </summary>
Public Class objThdChart
    Inherits Chart

    Public Sub New(ByVal newName As String, ByVal PageName As String)

        Name = newName


        ' CustomTitle stays 0 unless the page is iHarU and the Q_Connect setting exists; otherwise
        ' the register's new decimal value is narrowed to a byte, and 1 selects line-to-line
        ' labels.
        Dim CustomTitle As Byte = 0
        If PageName = "iHarU" Then
            If MyMeasurements.MeasSett.Settings.ContainsKey("Q_Connect") Then
                CustomTitle = CByte(MyMeasurements.MeasSett.Settings("Q_Connect").Reg(1).New_ValueDec)
            End If
        End If

        ' Only these two names apply a style, and the ChartAreas(0) calls below depend on it. In
        ' every case the area's X plus its width equals 100.
        Select Case Me.Name
            Case "ThdChart"
                If PageName = "iHarU" Then
                    ' Line-to-line titles are longer, so the area starts further right.
                    If CustomTitle = 1 Then
                        Dim G As New objChartStyleIni(Me, True, False, New Point(17, 10), New Size(83, 55))
                    Else
                        Dim G As New objChartStyleIni(Me, True, False, New Point(10, 10), New Size(90, 55))
                    End If
                Else
                    Dim G As New objChartStyleIni(Me, True, False, New Point(15, 10), New Size(85, 55))
                End If
                ChartAreas(0).AxisY.Title = ResLang.GetString("Res01_00_Percent")
                ChartAreas(0).AxisX.Title = ResLang.GetString("Res60_MeasRes_THD")
            Case "SigUChart"
                ' CustomTitle is set only on the iHarU page, so other pages take the narrower
                ' margin.
                If CustomTitle = 1 Then
                    Dim G As New objChartStyleIni(Me, True, False, New Point(20, 10), New Size(80, 55))
                Else
                    Dim G As New objChartStyleIni(Me, True, False, New Point(15, 10), New Size(85, 55))
                End If
                ChartAreas(0).AxisY.Title = ResLang.GetString("Res26_Unit_V")
                ChartAreas(0).AxisX.Title = ResLang.GetString("Res60_MeasRes_Q_Usig")
        End Select

        ' These settings apply whatever the chart name, after the style setup has created the
        ' area.
        ChartAreas(0).AxisX.MajorGrid.Enabled = False
        ChartAreas(0).AxisX.MajorTickMark.Enabled = False
        ChartAreas(0).AxisY.TitleAlignment = StringAlignment.Far
        ChartAreas(0).Area3DStyle.PointDepth = 2


        Dim Title As String
        Dim I As Integer
        Dim NextP As Byte
        ' Each pass names one phase and pairs it with the next phase, wrapping round, so I=1 gives
        ' L1_L2 and I=3 gives NextP=1 and L3_L1.
        For I = 1 To 3
            Title = ResLang.GetString("Res60_MeasRes_L" & I.ToString)
            NextP = I + 1
            If NextP > 3 Then NextP = 1
            ' Line-to-line names are used on the HarUpp page, and on iHarU when CustomTitle is 1.
            If PageName = "HarUpp" Or CustomTitle = 1 Then
                Title = ResLang.GetString("Res60_MeasRes_L" & I.ToString & "_L" & NextP.ToString)
            End If
            ' The series name is the same text as the axis label, so the three titles must differ
            ' to be added as separate series.
            Series.Add(Title)
            Series(I - 1).ChartArea = "Area1"
            Series(I - 1).ChartType = SeriesChartType.Bar

            ' Positions run in reverse, so L1 sits at 3 and L3 at 1. The custom label spans
            ' exactly that position, which puts the phase name against its own bar; each series
            ' starts with one point of value 0.
            Series(I - 1).Points.AddXY(4 - I, 0)
            ChartAreas(0).AxisX.CustomLabels.Add(4 - I, 4 - I, Title)
        Next

    End Sub

    ''' <summary>
    ''' Only a right click reacts. In simulation it shows the simulation menu; otherwise it calls
    ''' PopUpMeassurements first and then shows the grid menu at the click point.
    ''' </summary>
    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        If MyMeasurements.Simulation Then
            frmMeritve.PopupSimulation.Show(Me, e.Location)
        Else
            frmMeritve.PopUpMeassurements()
            frmMeritve.PopupGrid.Show(Me, e.Location)
        End If

    End Sub

End Class
