' Builds a column chart of one phase's harmonics, and the chart's name (L1, L2 or L3) selects the
' phase. Series up to that phase are added, and only the one matching the name gets zero points.
' The Y-axis title joins a localized phase label and a unit, and interharmonic charts also get
' frequency labels from measurement settings.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objHarmonicChart
    Inherits Chart

    Public Sub New(ByVal newName As String, ByVal MaxHarmonic As Byte, ByVal PageName As String, ByVal InterHarmonics As Boolean)

        Name = newName

        Dim Pfx As String
        Dim ChIdx As Byte
        Dim CustomTitle As Byte = 0

        ' On the iHarU page, a value of 1 in register 1 of Q_Connect gives the same phase-pair
        ' title that HarUpp uses.
        If PageName = "iHarU" Then
            If MyMeasurements.MeasSett.Settings.ContainsKey("Q_Connect") Then
                CustomTitle = CByte(MyMeasurements.MeasSett.Settings("Q_Connect").Reg(1).New_ValueDec)
            End If
        End If

        Dim Unit As String = ResLang.GetString("Res01_00_Percent")
        If InterHarmonics = True Then
            Unit = ResLang.GetString("Res26_Unit_V")
            Dim G As New objChartStyleIni(Me, True, False, New Point(15, 3), New Size(85, 88))
        Else
            Dim G As New objChartStyleIni(Me, True, False, New Point(10, 3), New Size(90, 88))
        End If

        ChartAreas(0).AxisX.Interval = 5


        Series.Add("L1")
        Series(0).ChartArea = "Area1"
        Series(0).ChartType = SeriesChartType.Column
        ' L2 and L3 charts also hold the lower phases' series, disabled; an L3 chart disables both
        ' L1 and L2.
        If newName = "L2" Or newName = "L3" Then
            Series.Add("L2")
            Series(0).ChartArea = "Area1"
            Series(0).ChartType = SeriesChartType.Column
            Series("L1").Enabled = False
        End If
        If newName = "L3" Then
            Series.Add("L3")
            Series(0).ChartArea = "Area1"
            Series(0).ChartType = SeriesChartType.Column
            Series("L2").Enabled = False
        End If

        For I As Byte = 1 To MaxHarmonic
            Series(Me.Name).Points.AddY(0)
        Next I

        ' The phase is the character after the first, e.g. "L2" gives 2.
        ChIdx = CByte(Mid(newName, 2, 1))
        Pfx = ResLang.GetString("Res60_MeasRes_L" & ChIdx.ToString)

        If PageName = "HarUpp" Or CustomTitle = 1 Then
            ' Wraps 3 round to 1, so an L3 chart appends " - L1".
            Dim nextChIdx As Byte = ChIdx + 1
            If nextChIdx > 3 Then nextChIdx = 1
            Pfx &= " - L" & nextChIdx.ToString
        End If
        ChartAreas(0).AxisY.Title = Pfx & "   " & Unit


        If InterHarmonics Then
            For I As Byte = 1 To 10
                ChartAreas(0).AxisX.CustomLabels.Add((I - 1), I + 1, MyMeasurements.MeasSett.Settings("Q_IntH_Frq" & I.ToString).Text)
            Next I
            ChartAreas(0).AxisX.CustomLabels.Add(10, 12, ResLang.GetString("Res26_Unit_Hz"))
            ChartAreas(0).AxisX.Interval = 1
        End If

    End Sub

    ''' <summary>
    ''' Acts on right-click only, and the menu shown depends on simulation mode.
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
