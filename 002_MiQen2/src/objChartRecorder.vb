' Plots one measuring group's series from a recorder data set, binding to its "Line" or "Bar"
' table with "T_Stamp" as the time axis. RefreshChart is the entry point: it resets zoom, fixes
' the X range and label format, renames series and builds the Y title through SetUnit, binds the
' data, and for line charts marks timestamp gaps longer than the sampling time as empty points so
' lines break there. FormatScaleX is shared by the refresh, the view-change event and the zoom-out
' menu item. A right-click menu offers copy, handled by the owning page, and zoom out.
Imports System.Windows.Forms.DataVisualization.Charting
Public Class objChartRecorder
    Inherits Chart

    ''' <summary>
    ''' Key into MySMA.MeasurGroups and into the Groups passed to SetUnit; it must be set before
    ''' RefreshChart, or that method exits before binding.
    ''' </summary>
    Public MeasGroup As Short
    Private PopUpMenu As New ContextMenuStrip
    Private PageRecorder As objChartPageRecorder
    Private RecorderDataSet As clsRecorderDataSet
    ''' <summary>
    ''' Refilled by GetEmptyPoints on each line-chart refresh and read only in RefreshChart.
    ''' </summary>
    Private EmptyPoints As New List(Of clsEmptyPoint)

    Public Sub New(ByVal myChartPageRecorder As objChartPageRecorder)
        PageRecorder = myChartPageRecorder
        RecorderDataSet = PageRecorder.RecorderDataSet
        'Stili
        Dim ChartStyle As New objChartStyleIni(Me, False, False, New Point(8, 2), New Size(92, 88))

        With ChartAreas(0)
            .Area3DStyle.IsClustered = True
            .AxisX.IsLabelAutoFit = True
            .AxisX.LabelAutoFitMaxFontSize = 8
            .AxisX.ScaleView.SmallScrollMinSizeType = DateTimeIntervalType.Milliseconds
            .AxisY.TextOrientation = TextOrientation.Rotated270
            .AxisY.IsLabelAutoFit = True
            .AxisY.LabelAutoFitMaxFontSize = 8
            .AxisY.LabelAutoFitStyle = LabelAutoFitStyles.DecreaseFont

            ' Cursor selection on both axes lets a mouse drag zoom the view; that zoom state later
            ' drives FormatScaleX and the ZoomOut menu item.
            .CursorX.IsUserSelectionEnabled = True
            .CursorY.IsUserSelectionEnabled = True
        End With
    End Sub

    Public Sub RefreshChart()
        DataSource = Nothing
        ' The local copy is raised to at least 1 and is used as the minute step for
        ' InsertEmptyPoints.
        Dim SamplingTime As Short = RecorderDataSet.SamplingTime
        If SamplingTime = 0 Then
            SamplingTime = 1
        End If

        With ChartAreas(0)
            ' Zoom is reset first so FormatScaleX below sees an unzoomed axis and applies the
            ' full-range interval and formats.
            .AxisX.ScaleView.ZoomReset(0)
            .AxisY.ScaleView.ZoomReset(0)
        End With

        FormatScaleX()
        With ChartAreas(0)
            ' The range comes from the data set's start and end dates, so the axis spans the whole
            ' period even where rows are missing.
            .AxisX.Minimum = RecorderDataSet.DatumZacetek.ToOADate
            .AxisX.Maximum = RecorderDataSet.DatumKonec.ToOADate
        End With
        'Nastavi enote
        If Not xb_Deklaracije.MySMA.MeasurGroups.ContainsKey(MeasGroup) Then Exit Sub
        ' Must run before binding, because it may add or strip "_Scaled" on series names, and
        ' those names become the Y column names below.
        SetUnit(RecorderDataSet.Groups)
        Dim MeasurGroup As sctMeasGroups = xb_Deklaracije.MySMA.MeasurGroups(MeasGroup)
        If MeasurGroup.ChartBar Then
            DataSource = RecorderDataSet.Tables("Bar")
        Else
            DataSource = RecorderDataSet.Tables("Line")
        End If

        Dim MySeries As Series
        For Each MySeries In Series
            MySeries.XValueMember = "T_Stamp"
            ' Each series reads Y from the column named like itself, so the bound table needs one
            ' column per series name.
            MySeries.YValueMembers = MySeries.Name
        Next

        DataBind()

        MeasurGroup = xb_Deklaracije.MySMA.MeasurGroups(Me.MeasGroup)
        ' Bar charts and a zero sampling time skip gap detection entirely.
        If MeasurGroup.ChartBar Then Exit Sub
        If RecorderDataSet.SamplingTime = 0 Then Exit Sub

        MeasurGroup = xb_Deklaracije.MySMA.MeasurGroups(Me.MeasGroup)
        If Not MeasurGroup.ChartBar Then
            GetEmptyPoints()
            If EmptyPoints.Count > 0 Then
                Dim Titles As String = ""
                For Each ser As Series In Series
                    Titles = Titles & ser.Name & ", "
                Next
                ' Drops the trailing ", " so InsertEmptyPoints gets a plain list such as "A, B".
                Titles = Microsoft.VisualBasic.Left(Titles, Titles.Length - 2)
                For Each cep As clsEmptyPoint In EmptyPoints
                    ' Fills each gap between FromX and ToX with empty points every SamplingTime
                    ' minutes in all listed series, so the line breaks instead of bridging the
                    ' gap.
                    DataManipulator.InsertEmptyPoints(SamplingTime, IntervalType.Minutes, 0, IntervalType.Minutes, cep.FromX, cep.ToX, Titles)
                Next
            End If
        End If

    End Sub

    Private Sub GetEmptyPoints()
        EmptyPoints.Clear()
        ' With fewer than two rows no gap can exist.
        If RecorderDataSet.Tables("Line").Rows.Count < 2 Then Exit Sub

        ' Starting from the first row's time makes the first comparison 0, so it never yields a
        ' gap.
        Dim PrevDate As Date = RecorderDataSet.Tables("Line").Rows(0).Item(0)
        For Each row In RecorderDataSet.Tables("Line").Rows
            ' Example: SamplingTime 15 and rows at 10:00, 10:15, 11:00 give differences 0, 15, 45.
            ' Only 45 exceeds 15, so one gap 10:15 to 11:00 is recorded; a gap exactly equal to
            ' the sampling time is not.
            Dim Diff = Math.Abs(PrevDate.Subtract(row(0)).TotalMinutes)
            If Diff > RecorderDataSet.SamplingTime Then EmptyPoints.Add(New clsEmptyPoint(PrevDate, row(0)))
            PrevDate = row(0)
        Next
    End Sub

    Public Sub SetUnit(ByVal Groups As Dictionary(Of Short, clsMeasuringGroup))
        Dim Enotaline As String = ""
        ' A non-empty Prefix switches every series to its "_Scaled" column, and an empty one
        ' switches it back.
        Dim title As String = Groups(MeasGroup).Prefix
        For Each ser As Series In Series
            If title <> "" Then
                If Microsoft.VisualBasic.Right(ser.Name, 7) <> "_Scaled" Then
                    ser.Name &= "_Scaled"
                End If
            Else
                If Microsoft.VisualBasic.Right(ser.Name, 7) = "_Scaled" Then
                    ser.Name = Microsoft.VisualBasic.Left(ser.Name, ser.Name.Length - 7)
                End If
            End If
            If ser.Enabled Then
                If Enotaline = "" Then
                    Enotaline = title & ser.Tag
                Else
                    ' Wrapping both strings in ", " matches whole entries only. With prefix "k"
                    ' and enabled tags V, V, A, the axis title becomes "kV, kA". Disabled series
                    ' add nothing.
                    If InStr(", " & Enotaline & ", ", ", " & title & CStr(ser.Tag) & ", ") = 0 Then
                        Enotaline = Enotaline & ", " & title & ser.Tag
                    End If
                End If
            End If
        Next
        ChartAreas(0).AxisY.Title = Enotaline
    End Sub

    Private Sub Chart_Customize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Customize
        With ChartAreas(0)
            .AxisY.LabelStyle.Format = "0.####"
            ' The cursor step is one hundredth of the visible range and is recomputed on each
            ' customize, so deeper zoom gives finer steps.
            .CursorX.Interval = (.AxisX.ScaleView.ViewMaximum - .AxisX.ScaleView.ViewMinimum) / 100
            .CursorY.Interval = (.AxisY.ScaleView.ViewMaximum - .AxisY.ScaleView.ViewMinimum) / 100
            ' Only a chart whose Tag is 71 has its Y labels rewritten by ChartLabelCapInd; all
            ' others keep the "0.####" format.
            If Tag <> 71 Then Exit Sub
            .AxisY.LabelStyle.Format = ""
            For Each label As CustomLabel In .AxisY.CustomLabels
                label.Text = ChartLabelCapInd(CDec(Double.Parse(label.Text)))
            Next
        End With
    End Sub

    Private Sub Chart_AxisViewChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ViewEventArgs) Handles Me.AxisViewChanged
        FormatScaleX()
    End Sub

    Private Sub FormatScaleX()
        With ChartAreas(0)
            If Not .AxisX.ScaleView.IsZoomed Then
                ' Interval 1 combined with the type below gives one label per hour or per day.
                ' DayOfYear leaves the previous type and format unchanged.
                .AxisX.Interval = 1
                .InnerPlotPosition.Height = 88
                Select Case RecorderDataSet.Interval
                    Case DateInterval.Day
                        .AxisX.IntervalType = DateTimeIntervalType.Hours
                        .AxisX.LabelStyle.Format = "HH"
                    Case DateInterval.WeekOfYear
                        .AxisX.IntervalType = DateTimeIntervalType.Days
                        .AxisX.LabelStyle.Format = "d.M"
                    Case DateInterval.Month
                        .AxisX.IntervalType = DateTimeIntervalType.Days
                        .AxisX.LabelStyle.Format = "dd"
                    Case DateInterval.DayOfYear
                End Select
            Else
                ' While zoomed, interval 0 lets the chart choose label spacing, the labels gain
                ' hours and minutes, and the inner plot height drops from 88 to 83.
                .InnerPlotPosition.Height = 83
                .AxisX.Interval = 0
                Select Case RecorderDataSet.Interval
                    Case DateInterval.Day
                        .AxisX.LabelStyle.Format = "HH:mm"
                    Case Else
                        .AxisX.LabelStyle.Format = "d.M  HH:mm"
                End Select
            End If
        End With
    End Sub

    Private Function ChartLabelCapInd(ByVal Vrednost As Decimal) As String
        Select Case Vrednost
            Case 1 : Return CStr(1)
            ' Values above 1 are mirrored around 1, so 1.05 shows as "0.95" followed by the Ind
            ' unit text. Values below 1 show as they are with the Cap unit, and exactly 1 shows
            ' "1".
            Case Is > 1 : Return Format(2 - Vrednost, "0.####") & " " & xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Ind")
            Case Is < 1 : Return Format(Vrednost, "0.####") & " " & xb_Deklaracije.ResLang.GetString("Res36_Energy_Unit_Cap")
        End Select
        Return Vrednost
    End Function

#Region " Popup Menu "

    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub

        ' The menu is rebuilt on each right-click so the ZoomOut item's enabled state matches the
        ' current zoom.
        PopUpMenu.Items.Clear()
        Dim Polje As New ToolStripMenuItem(xb_Deklaracije.ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, AddressOf PopUpGrid_Click)
        Polje.Name = "Copy"
        PopUpMenu.Items.Add(Polje)
        PopUpMenu.Items.Add(New ToolStripSeparator)

        Polje = New ToolStripMenuItem(xb_Deklaracije.ResLang.GetString("Res85_ZooomOut"), Nothing, AddressOf PopUpGrid_Click)
        Polje.Name = "ZoomOut"
        Polje.Enabled = ChartAreas(0).AxisX.ScaleView.IsZoomed Or ChartAreas(0).AxisY.ScaleView.IsZoomed
        PopUpMenu.Items.Add(Polje)

        PopUpMenu.Show(Me, e.Location)
    End Sub

    Public Sub PopUpGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispatches on the item Name set in Chart_MouseDown, read late-bound from sender.
        Select Case sender.Name
            Case "Copy" : PageRecorder.Copy()
            Case "ZoomOut"
                With ChartAreas(0)
                    .AxisX.ScaleView.ZoomReset(0)
                    .AxisY.ScaleView.ZoomReset(0)
                    ' Reformats the X axis directly after the reset so the unzoomed intervals and
                    ' label formats return.
                    FormatScaleX()
                End With
        End Select
    End Sub

#End Region
End Class
