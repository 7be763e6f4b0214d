' Models an analogue output's transfer curve as breakpoints stored as percentages of the measured
' parameter (X) and of the output range (Y), and shows the curve in a chart and a two-column grid.
' objAnalogueOutput owns the controls. SetScaleY fixes the Y axis from the output type and range.
' RefreshChart clamps the breakpoints to the parameter's percent limits, builds the X axis and
' redraws the chart and grid, and DeleteBreakPoint removes the selected point and then calls
' RefreshChart. objBreakPoint converts between its stored percentages and displayed values through
' the shared Proc100 settings, and its ToString key lets BreakPointComparer sort points by X.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objAnalogueOutput
    Public Slot4x As Boolean
    Public OutputType As Short
    Public OutputParam As Short
    Public Exponent As Short
    Public AnOut4X_ProcMin As Short
    Public OutputRange As Byte
    Public OutputNo As String
    ''' <summary>
    ''' Holds the highest index, not the count: BreakPoints must hold BreakPointsCount + 1 entries,
    ''' because the loops run 0 To BreakPointsCount.
    ''' </summary>
    Public BreakPointsCount As Byte
    Public BreakPoints() As objBreakPoint
    Public ScaleY As New objScale
    Public ScaleX As New objScale
    Public Grid As DataGridView
    Private Chart As Chart
    Private LabelUnit As Label
    Private ButtonAdd As Button

    Public Sub New(GridControl As DataGridView, ChartControl As Chart, LabelUnitControl As Label, newButtonAdd As Button)
        Grid = GridControl
        Chart = ChartControl
        LabelUnit = LabelUnitControl
        ButtonAdd = newButtonAdd
    End Sub

    Public Sub SetScaleY()
        ' Slot4x outputs and output types 1, 8, 14 and 21 get a Y axis from AnOut4X_ProcMin up to
        ' Max; all other outputs get a symmetric -Max..Max axis.
        If Slot4x = True Then
            ScaleY.Unipolar = True
        Else
            Select Case OutputType
                Case 1, 8, 14, 21
                    ScaleY.Unipolar = True
                Case Else
                    ScaleY.Unipolar = False
            End Select
        End If

        ' Indexed by OutputRange: 0..3 are mA ranges of 1, 5, 10 and 20, and 4..5 are V ranges of
        ' 1 and 10. A value above 5 throws. The strings convert to numbers when assigned to Max.
        Dim Range() As String = {1, 5, 10, 20, 1, 10}
        If OutputRange <= 3 Then
            ScaleY.Unit = ResLang.GetString("Res26_Unit_mA")
        Else
            ScaleY.Unit = ResLang.GetString("Res26_Unit_V")
        End If
        ScaleY.Max = Range(OutputRange)
        ' The field itself is rewritten, so a stored 20 stays 4 afterwards; on a 20 mA range this
        ' gives an axis of 4..20.
        If AnOut4X_ProcMin = 20 Then AnOut4X_ProcMin = 4
        If ScaleY.Unipolar Then
            ScaleY.Min = AnOut4X_ProcMin
        Else
            ScaleY.Min = -ScaleY.Max
        End If

        Chart.ChartAreas(0).AxisY.Maximum = ScaleY.Max
        Chart.ChartAreas(0).AxisY.Minimum = ScaleY.Min
        Chart.ChartAreas(0).AxisY.Title = ScaleY.Unit
        ' Four divisions, e.g. 4..20 mA gives 4 per step and a bipolar 10 V range (-10..10) gives
        ' 5.
        Chart.ChartAreas(0).AxisY.LabelStyle.Interval = (Chart.ChartAreas(0).AxisY.Maximum - Chart.ChartAreas(0).AxisY.Minimum) / 4
        Chart.ChartAreas(0).AxisY.MajorGrid.Interval = Chart.ChartAreas(0).AxisY.LabelStyle.Interval
        Chart.ChartAreas(0).AxisY.MajorTickMark.Interval = Chart.ChartAreas(0).AxisY.LabelStyle.Interval
        ' A fractional interval, such as 0.25 for 0..1, needs decimals in the labels.
        If Chart.ChartAreas(0).AxisY.LabelStyle.Interval <> Int(Chart.ChartAreas(0).AxisY.LabelStyle.Interval) Then
            Chart.ChartAreas(0).AxisY.LabelStyle.Format = "0.##"
        Else
            Chart.ChartAreas(0).AxisY.LabelStyle.Format = ""
        End If

        Grid.Columns(1).HeaderText = ScaleY.Unit
        LabelUnit.Text = ScaleY.Unit
    End Sub

    Public Sub RefreshChart(newOutputParam As Short)
        Dim strUnitX As String
        Dim MinX As String = ""
        Dim MaxX As String = ""
        OutputParam = newOutputParam
        Dim MaxProc As Single = 0
        Dim MinProc As Single = 0
        ' Limits of 0 and 0 count as unset and are written back into the shared settings as ±300
        ' %, which the check further down treats as the default.
        If MySettings.Proc100.Params(CStr(OutputParam)).ProcMax = 0 And MySettings.Proc100.Params(CStr(OutputParam)).ProcMin = 0 Then
            MySettings.Proc100.Params(CStr(OutputParam)).ProcMax = 300
            MySettings.Proc100.Params(CStr(OutputParam)).ProcMin = -300
        End If
        ' Clamping changes the breakpoints themselves, not just the drawing, and MaxProc ends as
        ' the largest absolute X percentage.
        For Each oBreakPoint In BreakPoints
            oBreakPoint.OutputParam = OutputParam
            If oBreakPoint.ProcentX > MySettings.Proc100.Params(CStr(OutputParam)).ProcMax Then oBreakPoint.ProcentX = MySettings.Proc100.Params(CStr(OutputParam)).ProcMax
            If oBreakPoint.ProcentX < MySettings.Proc100.Params(CStr(OutputParam)).ProcMin Then oBreakPoint.ProcentX = MySettings.Proc100.Params(CStr(OutputParam)).ProcMin
            If System.Math.Abs(oBreakPoint.ProcentX) > MaxProc Then MaxProc = System.Math.Abs(oBreakPoint.ProcentX)
        Next
        ' Rounds up to the next multiple of 100: 150 gives Int(149.999) = 149, 149 \ 100 = 1, so
        ' 200; exactly 200 stays 200; 0 gives -1 \ 100 = 0, so 100.
        MaxProc = (CLng(Int(MaxProc - 0.001)) \ 100) * 100 + 100
        MinProc = -MaxProc
        ' The symmetric rounded span is used only while the limits are the ±300 default; real
        ' parameter limits override it.
        If Not (MySettings.Proc100.Params(CStr(OutputParam)).ProcMax = 300 And MySettings.Proc100.Params(CStr(OutputParam)).ProcMin = -300) Then
            MaxProc = MySettings.Proc100.Params(CStr(OutputParam)).ProcMax
            MinProc = MySettings.Proc100.Params(CStr(OutputParam)).ProcMin
        End If

        Dim MaxXValue As Double = MySettings.Proc100.GetProc2Value(OutputParam, MaxProc, "", 0, True)
        Dim MinXValue As Double = MySettings.Proc100.GetProc2Value(OutputParam, MinProc, "", 0, True)
        ScaleX.Max = MySettings.Proc100.GetProc2Value(OutputParam, MySettings.Proc100.Params(CStr(OutputParam)).ProcMax, "", 0, True)
        ScaleX.Min = MySettings.Proc100.GetProc2Value(OutputParam, MySettings.Proc100.Params(CStr(OutputParam)).ProcMin, "", 0, True)

        strUnitX = MySettings.Proc100.GetUnit(OutputParam, True)
        ' The Integer 0 converts to the string "0".
        Dim strPrefix As String = 0
        If strUnitX = "" And OutputParam = 0 Then strUnitX = ResLang.GetString("Res01_00_Percent")
        Exponent = CShort(AutoExponent(ScaleX.Max) + 1)
        MinX = FixnaPredpona(MinXValue, Exponent, strUnitX, strPrefix, False)
        MaxX = FixnaPredpona(MaxXValue, Exponent, strUnitX, strPrefix, False)
        ScaleX.Min = CSng(FixnaPredpona(ScaleX.Min, Exponent, "", "", False))
        ScaleX.Max = CSng(FixnaPredpona(ScaleX.Max, Exponent, "", "", False))

        Chart.ChartAreas(0).AxisX.CustomLabels.Clear()
        Chart.Series(0).Points.Clear()
        ScaleX.Unit = strPrefix
        ' When the prefix is empty, the grid's X header falls back to the measurement's short
        ' name.
        If strPrefix = "" Then
            Dim MEAS As sctMeasurements = MySMA.Measurements(MySettings.Proc100.Params(CStr(OutputParam)).MeasKey)
            strPrefix = MEAS.ShortName
        End If
        Grid.Columns(0).HeaderText = strPrefix
        ' For CapInd the X axis runs -1..3 and is folded. Each label is centred in a two-wide
        ' span, so positions -1, 0, 1, 2, 3 read -1, 0, 1, 0, -1. A second label row marks -1..1
        ' as capacitive and 1..3 as inductive, and the interval below becomes 1.
        If MySettings.Proc100.Params(CStr(OutputParam)).Flag = "CapInd" Then
            Chart.ChartAreas(0).AxisX.Title = ""
            Chart.ChartAreas(0).AxisX.Minimum = -1
            Chart.ChartAreas(0).AxisX.Maximum = 3
            ScaleX.Min = -1
            ScaleX.Max = 1
            Dim MyLabels() As String = {-1, 0, 1, 0, -1}
            For k As Byte = 0 To 4
                Chart.ChartAreas(0).AxisX.CustomLabels.Add(k - 2, k, MyLabels(k), 0, LabelMarkStyle.None, GridTickTypes.None)
            Next
            Chart.ChartAreas(0).AxisX.CustomLabels.Add(-1, 1, ResLang.GetString("Res36_Energy_Unit_Cap"), 1, LabelMarkStyle.None, GridTickTypes.None)
            Chart.ChartAreas(0).AxisX.CustomLabels.Add(1, 3, ResLang.GetString("Res36_Energy_Unit_Ind"), 1, LabelMarkStyle.None, GridTickTypes.None)
        Else
            Chart.ChartAreas(0).AxisX.Title = " " & strPrefix
            Chart.ChartAreas(0).AxisX.Minimum = MinX
            Chart.ChartAreas(0).AxisX.Maximum = MaxX
        End If

        Chart.ChartAreas(0).AxisX.LabelStyle.Interval = (Chart.ChartAreas(0).AxisX.Maximum - Chart.ChartAreas(0).AxisX.Minimum) / 4
        Chart.ChartAreas(0).AxisX.MajorGrid.Interval = Chart.ChartAreas(0).AxisX.LabelStyle.Interval
        Chart.ChartAreas(0).AxisX.MajorTickMark.Interval = Chart.ChartAreas(0).AxisX.LabelStyle.Interval

        'BreakPoints
        For i As Byte = 0 To BreakPointsCount
            ' Grid row i mirrors breakpoint i, so the grid needs at least BreakPointsCount + 1
            ' rows.
            BreakPoints(i).Exponent = Exponent
            Chart.Series(0).Points.AddXY(CSng(BreakPoints(i).ValueX), CSng(BreakPoints(i).ValueY))
            If MySettings.Proc100.Params(CStr(OutputParam)).Flag = "CapInd" Then
                Grid.Rows.Item(i).Cells(0).Value = MySettings.Proc100.GetTextCapInd(BreakPoints(i).ValueX, 0, True)
            Else
                Grid.Rows.Item(i).Cells(0).Value = BreakPoints(i).ValueX
            End If
            Grid.Rows.Item(i).Cells(1).Value = BreakPoints(i).ValueY
        Next

        ' Rows past the last breakpoint are blanked, and DeleteBreakPoint and the button text both
        ' treat them as unused.
        For i As Integer = BreakPointsCount + 1 To Grid.Rows.Count - 1
            Grid.Rows(i).Cells(0).Value = ""
            Grid.Rows.Item(i).Cells(1).Value = ""
        Next
        ' One point alone would draw nothing, so its Y is extended past both axis edges as a flat
        ' line; for an axis of -50..200 the extra points sit at -100 and 400.
        If BreakPointsCount = 0 Then
            Chart.Series(0).Points.AddXY(Chart.ChartAreas(0).AxisX.Minimum - Math.Abs(Chart.ChartAreas(0).AxisX.Minimum), CSng(BreakPoints(0).ValueY))
            Chart.Series(0).Points.AddXY(Chart.ChartAreas(0).AxisX.Maximum + Math.Abs(Chart.ChartAreas(0).AxisX.Maximum), CSng(BreakPoints(BreakPointsCount).ValueY))
        End If

        ' Errors from here to the end are ignored, e.g. when the grid has no current cell. The
        ' button text then depends on whether the selected row is empty.
        On Error Resume Next
        If Grid.Rows(Grid.CurrentCell.RowIndex).Cells(0).Value = "" Then
            ButtonAdd.Text = ResLang.GetString("Res11_Button_09")
        Else
            ButtonAdd.Text = ResLang.GetString("Res11_Button_10")
        End If
    End Sub

    Public Sub DeleteBreakPoint()
        Dim RowIndex As Integer = Grid.CurrentCell.RowIndex
        ' A selected empty row holds no point to delete.
        If RowIndex > BreakPointsCount Then
            Exit Sub
        ElseIf BreakPointsCount = 0 Then
            BreakPoints(0).ProcentX = 0
            BreakPoints(0).ProcentY = 0
        Else
            ' 333 % lies above the ±300 % default limits, so the sort moves this point to the end,
            ' where ReDim Preserve drops it.
            BreakPoints(RowIndex).ProcentX = 333
            Array.Sort(BreakPoints, New BreakPointComparer)
            BreakPointsCount -= 1
            ReDim Preserve BreakPoints(BreakPointsCount)
        End If
        RefreshChart(OutputParam)
    End Sub
End Class

Public Class objBreakPoint
    Public OutputParam As Short
    Public ProcentX As Single
    Public ProcentY As Single
    Public Exponent As Short
    Private ScaleY As Single

    Public Sub New(newOutputParam As Short, newProcX As Single, newProcY As Single, newScaleY As Single)
        ProcentX = newProcX
        ProcentY = newProcY
        OutputParam = newOutputParam
        ScaleY = newScaleY
    End Sub

    Property ValueX As String
        Get
            ' Converts the stored percentage to the parameter's value and formats it with the
            ' exponent that RefreshChart assigned.
            Return FixnaPredpona(CSng(MySettings.Proc100.GetProc2Value(OutputParam, ProcentX, "", 0, True)), Exponent, "", "", True)
        End Get
        Set(value As String)
            ' Reverses the display scaling with -Exponent before converting the value back to a
            ' percentage.
            value = CSng(FixnaPredpona(value, -Exponent, "", "", False))
            ProcentX = CSng(MySettings.Proc100.GetValue2Proc(OutputParam, value, ""))
        End Set
    End Property

    Property ValueY As String
        Get
            ' Y always converts through parameter 0, with this point's ScaleY and a fixed exponent
            ' of -1, whatever OutputParam is.
            Return FixnaPredpona(CSng(MySettings.Proc100.GetProc2Value(0, ProcentY, ScaleY, 0, True)), -1, "", "", True)
        End Get
        Set(value As String)
            ProcentY = CSng(MySettings.Proc100.GetValue2Proc(0, value, ScaleY))
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The key is two fixed five-digit fields, X then Y, each 30000 + percent × 100, so -300 %
        ' gives 00000 and 300 % gives 60000. The width stays five for percentages from -300 to
        ' 699.99, so in that span string order matches numeric order.
        Return Format(30000 + ProcentX * 100, "00000") & Format(30000 + ProcentY * 100, "00000")
    End Function
End Class

Public Class BreakPointComparer
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim p1 As objBreakPoint = CType(x, objBreakPoint)
        Dim p2 As objBreakPoint = CType(y, objBreakPoint)
        ' Sorting by the ToString key orders points by X, with ties broken by Y.
        Return String.Compare(p1.ToString, p2.ToString)
    End Function
End Class

''' <summary>
''' Axis bounds and unit used by objAnalogueOutput for the chart. Unipolar is read by SetScaleY to
''' choose between the Min..Max and -Max..Max layouts.
''' </summary>
Public Class objScale
    Public Min As Double
    Public Max As Double
    Public Unit As String
    Public Unipolar As Boolean
End Class

Public Class objProfile
    Public BreakPoints() As objBreakPoint
    Private UnitY As String

    ''' <summary>
    ''' Name lists the output's Y percentages, e.g. "20..100" or "-100..0..100". Two points span X
    ''' 0..100 %, three points the bipolar -100..0..100 %.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal MaxY As Single, ByVal myUnitY As String)
        Dim Y() As String = Split(Name, "..")
        ReDim BreakPoints(UBound(Y))
        For j As Byte = 0 To UBound(Y)
            ' Part j gets X = 100 × j for two parts, else 100 × j - 100, so four parts would give
            ' -100, 0, 100, 200.
            BreakPoints(j) = New objBreakPoint(0, If(UBound(Y) = 1, 100 * j, 100 * j - 100), CSng(Y(j)), MaxY)
        Next
        UnitY = myUnitY
    End Sub

    Public Overrides Function ToString() As String
        Dim strProfile As String = ""
        For j As Byte = 0 To UBound(BreakPoints)
            ' Parts are joined with "..." even though the constructor splits on "..".
            strProfile &= CSng(BreakPoints(j).ValueY)
            If j < UBound(BreakPoints) Then strProfile &= "..."
        Next
        Return strProfile & " " & UnitY
    End Function
End Class
