Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Line chart with three phase waveforms of 128 samples each, a time axis labelled in milliseconds
''' and a legend along the bottom.
''' </summary>
Public Class objWaveChart
    Inherits Chart

    Public Sub New(ByVal newName As String, PageName As String)

        Name = newName

        ' The plot area starts at the top and is 85 percent high, which leaves room beneath it for
        ' the legend strip.
        Dim G As New objChartStyleIni(Me, True, False, New Point(15, 0), New Size(85, 85))
        Dim X As Integer
        Dim NextP As Byte
        Dim tmpName As String

        ' The interval matches the 32-sample spacing of the custom labels below.
        ChartAreas(0).AxisX.Interval = 32
        For X = 1 To 3
            tmpName = ResLang.GetString("Res60_MeasRes_L" & X.ToString)
            ' The next phase wraps round, so X=3 gives the L3_L1 name on the HarUpp page.
            NextP = X + 1
            If NextP > 3 Then NextP = 1
            If PageName = "HarUpp" Then
                tmpName = ResLang.GetString("Res60_MeasRes_L" & X.ToString & "_L" & NextP.ToString)
            End If
            ' Series names must be unique within a chart, so the three resource strings must
            ' differ.
            Series.Add(tmpName)
            Series(X - 1).ChartArea = "Area1"
            Series(X - 1).ChartType = SeriesChartType.Line

            ' 128 samples per phase. The labels below map 32 samples to 5 ms.
            For i As Byte = 1 To 128
                Series(X - 1).Points.AddY(0)
            Next i
        Next X

        ' Each label is centred on a multiple of 32 and spans 16 samples each side, so I=2 writes
        ' "10" over 48 to 80, and I=4 writes "20" centred on sample 128.
        For I As Byte = 0 To 4
            ChartAreas(0).AxisX.CustomLabels.Add(I * 32 - 16, I * 32 + 16, (I * 5).ToString)
        Next I

        ChartAreas(0).AxisX.Title = ResLang.GetString("Res12_Time_ms")

        ChartAreas(0).AxisX.TitleAlignment = StringAlignment.Far

        Legends.Add("Legend1")
        ' Legend position is in percent of the chart, giving a strip from 94 to 99 along the
        ' bottom.
        Legends(0).Position.Height = 5
        Legends(0).Position.Y = 94
        Legends(0).Position.Width = 60
        Legends(0).Position.X = 25

    End Sub

    ''' <summary>
    ''' Same right-click behaviour as the bar chart: simulation menu, or grid menu after
    ''' PopUpMeassurements.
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

    ''' <summary>
    ''' The legend is refitted from the current chart height on every resize.
    ''' </summary>
    Private Sub Chart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        frmMeritve.AutoFitLegend(Legends(0), Height, 0, 1.3F)

    End Sub

End Class
