''' <summary>
''' Lets the user split device memory among recording parts and an alarm part, then writes each
''' part's block count back into the settings registers. On load, PrenosVrednosti reads the total
''' memory, block size and reserved amounts from MySettings. It builds Memory with parts A and B
''' (plus C and D when M_Count_C exists) and Alarm, then fills Grid1 and Chart1. SettKey must be set
''' before the form loads, because every read and write goes through that settings entry. Entering a
''' percent or blocks cell moves UpDown1 over it, and each spinner change is passed to
''' Memory.NewBlockSize.
''' </summary>
Public Class EditMemoryDivision

    Public SettKey As String

    Private Memory As objMemoryDevision
    ''' <summary>
    ''' Upper limit of UpDown1 while the blocks column is edited; it is computed once in
    ''' PrenosVrednosti.
    ''' </summary>
    Private BlocksAvailable As Short
    Private MemoryType As Byte
    ''' <summary>
    ''' Grid cell being edited. Col only ever takes 1 (percent) or 2 (blocks), so its starting value
    ''' of 1 points the spinner at the percent column.
    ''' </summary>
    Private Row As Byte
    Private Col As Byte = 1

    ''' <summary>
    ''' The register layout depends on MemoryType. Type 1 keeps A, B and Alarm in registers 1, 2 and
    ''' 3. Type 2 keeps Alarm in register 5 and, when M_Count_C exists, C and D in registers 3 and
    ''' 4.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'A - snemanje, pred alarmom
        MySettings.Settings.Item(SettKey).Reg.Item(1).New_ValueDec = CStr(Memory.Parts.Item("A").Blocks)
        'B - snemanje, posle alarmom
        MySettings.Settings.Item(SettKey).Reg.Item(2).New_ValueDec = CStr(Memory.Parts.Item("B").Blocks)

        If MemoryType = 1 Then
            MySettings.Settings.Item(SettKey).Reg.Item(3).New_ValueDec = CStr(Memory.Parts.Item("Alarm").Blocks)
        End If

        If MemoryType = 2 Then
            MySettings.Settings.Item(SettKey).Reg.Item(5).New_ValueDec = CStr(Memory.Parts.Item("Alarm").Blocks)
            ' Parts C and D are only created when M_Count_C exists, so their lookup uses the same
            ' test.
            If MySettings.Settings.ContainsKey("M_Count_C") Then
                'C - snemanje meritev (sprotni alarmi)
                MySettings.Settings.Item(SettKey).Reg.Item(3).New_ValueDec = CStr(Memory.Parts.Item("C").Blocks)
                'D - arhiv
                MySettings.Settings.Item(SettKey).Reg.Item(4).New_ValueDec = CStr(Memory.Parts.Item("D").Blocks)
            End If
        End If
    End Sub

    Private Sub EditMemoryDivision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'nalozi prevod forme
        LoadResStrings(Me)

        'nalozi vrednosti
        PrenosVrednosti()
    End Sub

    Private Sub EditMemoryDivision_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        Application.DoEvents()
        ' GridChartIni parks the chart at Top 500, below the 303-pixel client area, while its
        ' points are rebuilt; it is shown again here, also on Shown, as Mono raises no Activated for
        ' a dialog.
        Me.Chart1.Top = 175
    End Sub

    Private Sub PrenosVrednosti()
        Dim AlarmBlocks As Short
        Dim blinf As Short
        Dim Qm As Short = 0
        Dim SumQ As Short = 0
        'Prenos in prikaz VREDNOSTI prve strani

        If MySettings.Settings.Item(SettKey).DecodeText = "MemDiv1" Then
            ' Any DecodeText other than MemDiv1 is handled as type 2.
            MemoryType = 1
        Else
            MemoryType = 2
        End If

        ' M_Memory is used when present, otherwise the total comes from I_Memory.
        If MySettings.Settings.ContainsKey("M_Memory") Then
            Qm = CShort(MySettings.Settings.Item("M_Memory").Reg.Item(1).New_ValueDec)
        Else
            Qm = CShort(MySettings.Settings.Item("I_Memory").Reg.Item(1).New_ValueDec)
        End If

        If MySettings.Settings.ContainsKey("M_MemQ") Then
            ' Val turns text without a leading number into 0, so such a register adds nothing to
            ' the reserved amount.
            SumQ = CShort(Val(MySettings.Settings.Item("M_MemQ").Reg.Item(1).New_ValueDec) + _
              Val(MySettings.Settings.Item("M_MemQ").Reg.Item(2).New_ValueDec) + _
              Val(MySettings.Settings.Item("M_MemQ").Reg.Item(3).New_ValueDec))
        End If

        blinf = MySettings.Settings.Item("I_Blocks").Reg.Item(1).New_ValueDec
        Dim MaxPart As Short = 3
        If MySettings.Settings.ContainsKey("M_Count_C") Then
            MaxPart = 5
        End If

        ' In type 2 without parts C and D, registers 3 and 4 of this entry are not edited here, so
        ' their amounts are reserved along with M_MemQ.
        If MemoryType = 2 And MaxPart = 3 Then
            SumQ = SumQ + MySettings.Settings.Item(SettKey).Reg.Item(3).New_ValueDec + _
                          MySettings.Settings.Item(SettKey).Reg.Item(4).New_ValueDec
        End If

        ' Free memory is the total minus SumQ/1024, in block-size steps. For example, Qm = 512,
        ' blinf = 4 and SumQ = 2048 give (128 − 2) × 4 = 504.
        Dim Qa As Short = (Qm / blinf - SumQ / 1024) * blinf

        ' Qa * 1024 is computed as Integer, so 504 becomes 516096 before Deli, without overflowing
        ' Short.
        BlocksAvailable = CShort(Deli(Qa * 1024, blinf))

        lblMemorySize.Text = Fmt(Qa + 0.49999, 0) & " " & ResLang.GetString("Res33_Memory_KB")
        Memory = New objMemoryDevision(MemoryType, Qm, Qa, blinf)

        Dim min As Integer = 1
        Dim max As Integer = MaxPart - 1
        Dim m As Byte
        ' m runs 1..2, or 1..4 with M_Count_C. ChrW(m + 64) turns 1 into A and 2 into B, so the
        ' same number picks the part key, its M_Time_ entry and register m.
        For m = min To max
            Dim RecCount As Short = MySettings.GetRecorderParamsCount(m, Nothing)
            Dim key As String = ChrW(m + 64)
            Memory.Parts.Add(key, New objSettMemoryPart(MemoryType, blinf, True, RecCount, CShort(MySettings.Settings.Item("M_Time_" & key).Reg.Item(1).New_ValueDec), CShort(MySettings.Settings.Item(SettKey).Reg.Item(m).New_ValueDec)))
        Next

        If MemoryType = 1 Then
            'Alarmi
            AlarmBlocks = MySettings.Settings.Item(SettKey).Reg.Item(3).New_ValueDec
        Else
            'Alarmi 
            AlarmBlocks = MySettings.Settings.Item(SettKey).Reg.Item(5).New_ValueDec
        End If
        ' Alarm is added last, so it becomes the last grid row and chart point.
        Memory.Parts.Add("Alarm", New objSettMemoryPart(MemoryType, blinf, False, 0, 0, AlarmBlocks))


        GridChartIni()

        ' GridChartIni must run first so each part already has a row and a point for RefreshGrid.
        Memory.RefreshGrid(Grid1, Chart1)
        Col = 1
        Row = 0

        UpDown1.Value = CInt(Memory.Parts.Item("A")(Qa))
    End Sub

    Private Sub GridChartIni()
        Grid1.Columns(0).HeaderText = ResLang.GetString("Res33_Memory_Part")
        Grid1.Columns(1).HeaderText = ResLang.GetString("Res01_00_Percent")
        Grid1.Columns(2).HeaderText = ResLang.GetString("Res33_Memory_Blocks")
        Grid1.Columns(3).HeaderText = ResLang.GetString("Res33_Memory_Records")
        Grid1.Columns(4).HeaderText = ResLang.GetString("Res33_Memory_Capacity")

        'inicializacija
        Grid1.Rows.Clear()

        Chart1.Series(0).Points.Clear()

        ' Rows and points follow the order of Memory.Parts. r.Tag keeps the part key that
        ' UpDown1_ValueChanged passes to NewBlockSize.
        For Each de As KeyValuePair(Of String, objSettMemoryPart) In Memory.Parts
            Dim cp As New DataVisualization.Charting.DataPoint
            Grid1.Rows.Add(1)
            Dim r As DataGridViewRow = Grid1.Rows(Grid1.Rows.Count - 1)
            r.Tag = de.Key
            If de.Value.DataPart Then
                r.Cells(0).Value = ResLang.GetString("Res33_Memory_Rec" & de.Key)
            Else
                r.Cells(0).Value = ResLang.GetString("Res33_Memory_Alarms")
            End If
            cp.LegendText = r.Cells(0).Value
            Chart1.Series(0).Points.Add(cp)
        Next
        Chart1.Top = 500
    End Sub

    Private Sub cmdDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        Memory.DefaultValues()
        ' The value is re-read from the last edited cell so the spinner matches the grid after the
        ' defaults are applied.
        UpDown1.Value = CShort(Grid1.Rows(Row).Cells(Col).Value)
    End Sub

    Private Sub Grid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellEnter
        Dim Left As Integer

        Row = e.RowIndex    'nova vrstica
        ' Row follows every entered cell, but Col changes only for columns 1 and 2. Entering
        ' another column therefore keeps the spinner on the last editable column of the new row.
        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
            Col = e.ColumnIndex     'nov stolpec
        End If

        Dim CCurLeft As Integer = Grid1.Left + Grid1.GetCellDisplayRectangle(Col, Row, True).Left   'Left=Grid.Left+Cell.X 
        ' Right-aligns the spinner inside the cell with a 2-pixel margin; Top below centres it
        ' vertically.
        Left = CCurLeft + Grid1.GetCellDisplayRectangle(Col, Row, True).Width - UpDown1.Width - 2

        Dim Top As Integer
        Dim CCurTop As Integer = Grid1.Top + Grid1.GetCellDisplayRectangle(Col, Row, True).Top  'Top=Grid.Top + Cell.Y 
        Top = CInt(CCurTop + ((Grid1.GetCellDisplayRectangle(Col, Row, True).Height - UpDown1.Height) / 2))

        If Col = 1 Then
            'Enteran v stolpcu 'delež'
            UpDown1.Value = CShort(Grid1.Rows(Row).Cells(Col).Value)
            UpDown1.Maximum = 100
        End If
        ' Maximum is set before Value so that a block count above the earlier percent limit of 100
        ' is not rejected.
        If Col = 2 Then
            'Enteran v stolpcu 'Bloki'
            UpDown1.Maximum = CInt(BlocksAvailable)
            UpDown1.Value = CShort(Grid1.Rows(Row).Cells(Col).Value)
        End If

        UpDown1.Left = Left
        UpDown1.Top = Top
        UpDown1.Visible = True
    End Sub

    Private Sub UpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDown1.ValueChanged

        Dim NewVal As Integer

        ' Also ends the re-entry caused by writing NewVal back to the spinner below, once the
        ' spinner matches the cell.
        If UpDown1.Value = CShort(Grid1.Rows(Row).Cells(Col).Value) Then Exit Sub

        ' Col - 2 passes -1 when the percent column is edited and 0 for the blocks column.
        NewVal = Memory.NewBlockSize(Grid1.Rows(Row).Tag, CType(UpDown1.Value, Integer), Col - 2)
        UpDown1.Value = NewVal

    End Sub
End Class
