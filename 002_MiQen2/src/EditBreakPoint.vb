' Dialog for adding or editing one breakpoint of the analogue output currently open in
' EditAnalogueOutput. On load it takes that form's output object and its current grid row. It
' treats a row past the last breakpoint as an add and any other row as an edit, then fills the
' text boxes. OK writes the values into the breakpoint array, sorts it, redraws the chart and
' reselects the matching grid row. The CapInd button toggles form state that makes OK store X as 2
' - X.
Imports System.Windows.Forms

Public Class EditBreakPoint
    Private AnOut As objAnalogueOutput
    Private Edit As Boolean
    Private SelectedIndex As Byte = 0
    ''' <summary>
    ''' Either 0 or 2, toggled by cmdCapInd; any nonzero value means X was typed on the inductive
    ''' side.
    ''' </summary>
    Private CapIndOffset As Byte = 0
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim X, Y As Single
        Dim ValX As String
        Dim ValY As String
        Dim i As Byte

        X = txtX.Text
        Y = txtY.Text
        ' Example: with the offset at 2, typing 0.8 stores 1.2.
        If CapIndOffset > 0 Then X = 2 - X

        ' The add path grows the array by one and copies Exponent from the previous last point, so
        ' index 0 must already hold a breakpoint.
        If Edit = False Then
            AnOut.BreakPointsCount += 1
            SelectedIndex = AnOut.BreakPointsCount
            ' The upper bound equals the count, so the array holds BreakPointsCount + 1 points.
            ReDim Preserve AnOut.BreakPoints(AnOut.BreakPointsCount)
            AnOut.BreakPoints(SelectedIndex) = New objBreakPoint(AnOut.OutputParam, 0, 0, AnOut.ScaleY.Max)
            AnOut.BreakPoints(SelectedIndex).Exponent = AnOut.BreakPoints(SelectedIndex - 1).Exponent
        End If
        AnOut.BreakPoints(SelectedIndex).ValueX = X
        AnOut.BreakPoints(SelectedIndex).ValueY = Y
        ' The stored values are read back as text only to find the point's grid row after sorting;
        ' CapInd X is converted to the grid's text form first.
        ValY = AnOut.BreakPoints(SelectedIndex).ValueY
        ValX = AnOut.BreakPoints(SelectedIndex).ValueX

        If MySettings.Proc100.Params(AnOut.OutputParam).Flag = "CapInd" Then
            ValX = MySettings.Proc100.GetTextCapInd(ValX, 0, True)
        End If
        ' Sorting moves the edited or new point to an unknown position, which is why the loop
        ' below searches the grid by value.
        Array.Sort(AnOut.BreakPoints, New BreakPointComparer())
        AnOut.RefreshChart(AnOut.OutputParam)
        ' Every row whose two cells match is selected, so duplicate points are all highlighted.
        For i = 0 To AnOut.BreakPointsCount
            If AnOut.Grid.Rows(i).Cells(0).Value = ValX And AnOut.Grid.Rows(i).Cells(1).Value = ValY Then
                AnOut.Grid.Rows(i).Selected = True
            End If
        Next i
        ' Focus returns to X for the next entry, and any exception from this is ignored.
        Try
            txtX.SelectionStart = 0
            txtX.SelectionLength = 0
            txtX.Select()
        Catch
        End Try
    End Sub

    Private Sub EditBreakPoint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me) ' Nalozi resource stringe glede na izbran jezik
        PrenosVrednosti()
    End Sub
    Private Sub PrenosVrednosti()
        AnOut = EditAnalogueOutput.AnOutput
        CapIndOffset = 0
        ' Places the dialog 25 pixels below the grid and centres it horizontally on the grid.
        Me.Top = EditAnalogueOutput.Top + EditAnalogueOutput.Grid1.Top + EditAnalogueOutput.Grid1.Height + 25
        Me.Left = EditAnalogueOutput.Left + EditAnalogueOutput.Grid1.Left + (EditAnalogueOutput.Grid1.Width - Me.Width) / 2
        Me.Text = " " & EditAnalogueOutput.ButtonAdd.Text
        SelectedIndex = EditAnalogueOutput.Grid1.CurrentCell.RowIndex
        ' Example: with BreakPointsCount 3, rows 0 to 3 are existing points and row 4 starts an
        ' add.
        If SelectedIndex > AnOut.BreakPointsCount Then
            Edit = False
        Else
            Edit = True
        End If
        If Edit = True Then
            If MySettings.Proc100.Params(AnOut.OutputParam).Flag = "CapInd" Then
                ' CapIndOffset was just reset, so X is always shown with offset 0, rounded to 3
                ' decimals.
                txtX.Text = Fmt(MySettings.Proc100.GetTextCapInd(AnOut.BreakPoints(SelectedIndex).ValueX, CapIndOffset, False), 3)
            Else
                txtX.Text = AnOut.BreakPoints(SelectedIndex).ValueX
            End If
            txtY.Text = AnOut.BreakPoints(SelectedIndex).ValueY
            OK_Button.Enabled = True
        Else
            txtX.Text = "0"
            txtY.Text = "0"
            ' For an add, OK stays disabled until either text box gets focus.
            OK_Button.Enabled = False
        End If
        If CapIndOffset > 0 Then
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
        Else
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Cap")
        End If

        ' On a Slot4x output, Y cannot be edited.
        If AnOut.Slot4x Then
            txtY.Enabled = False
        Else
            txtY.Enabled = True
        End If
        If MySettings.Proc100.Params(AnOut.OutputParam).Flag = "CapInd" Then
            cmdCapInd.Visible = True
        Else
            cmdCapInd.Visible = False
        End If
        lblUnitX.Text = AnOut.ScaleX.Unit
        lblUnitY.Text = AnOut.ScaleY.Unit
    End Sub

    Private Sub cmdCapInd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCapInd.Click
        If CapIndOffset = 0 Then
            CapIndOffset = 2
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
        Else
            CapIndOffset = 0
            cmdCapInd.Text = ResLang.GetString("Res36_Energy_Unit_Cap")
        End If
    End Sub

    Private Sub txtX_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtX.GotFocus
        OK_Button.Enabled = True
    End Sub
    Private Sub txtX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtX.TextChanged
        ' TextChanged checks the text live against the X scale; Validating below refuses to let
        ' focus leave on an out-of-range value.
        Preveri_Min_Max2(txtX.Text, AnOut.ScaleX.Min, AnOut.ScaleX.Max, 3, txtX)
    End Sub
    Private Sub txtX_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtX.Validating
        If Not Preveri_Min_Max(txtX.Text, AnOut.ScaleX.Min, AnOut.ScaleX.Max, 3, "") Then
            MsgNapacenVnos_MinMax(AnOut.ScaleX.Min, AnOut.ScaleX.Max, 3)
            e.Cancel = True
        End If
    End Sub

    Private Sub txtY_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtY.GotFocus
        OK_Button.Enabled = True
    End Sub
    Private Sub txtY_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtY.TextChanged
        ' The Y range is widened by 20 percent of each limit. Example: Min -10, Max 100 allows -12
        ' to 120.
        Preveri_Min_Max2(txtY.Text, AnOut.ScaleY.Min - Math.Abs(AnOut.ScaleY.Min) * 0.2, AnOut.ScaleY.Max * 1.2, 3, txtY)
    End Sub
    Private Sub txtY_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtY.Validating
        If Not Preveri_Min_Max(txtY.Text, AnOut.ScaleY.Min - Math.Abs(AnOut.ScaleY.Min) * 0.2, AnOut.ScaleY.Max * 1.2, 3, "") Then
            MsgNapacenVnos_MinMax(AnOut.ScaleY.Min - Math.Abs(AnOut.ScaleY.Min) * 0.2, AnOut.ScaleY.Max * 1.2, 3)
            e.Cancel = True
        End If
    End Sub
End Class
