''' <summary>
''' Holds one measurement system's scale settings and pushes them into a shared EditAnaloguePointer
''' form. The constructor decodes the System code into Bipolar and Scale90 flags and creates three
''' break points. RefreshScale copies Unit and the break-point X values into the form. It formats
''' those values as cap/ind text when the output parameter is flagged CapInd, then clamps each X
''' into ScaleX.Min to ScaleX.Max. Finally it lays out the scale image and its labels. The caller
''' must fill Unit and ScaleX before calling RefreshScale, because it reads both.
''' </summary>
Public Class objMeasSystem

    Private EditForm As EditAnaloguePointer
    Private Scale90 As Boolean
    Public System As Byte
    Public Bipolar As Boolean
    Public ScaleX As New objScale
    Public Unit As String
    Public Exponent As Short
    Public BreakPoints() As objBreakPoint
    Public OutputParam As Short


    Public Sub New(ByVal newEditForm As EditAnaloguePointer, ByVal newSystem As Byte, ByVal newOutputParam As Short, ByVal Bp1 As Single, ByVal Bp2 As Single, ByVal Bp3 As Single)
        EditForm = newEditForm
        System = newSystem

        OutputParam = newOutputParam

        ' Codes above 2 are bipolar and only 1 or 3 use the 90 image; for example, 3 is bipolar on
        ' the 90 scale, 4 is bipolar on the 240 scale, and 0 or 2 is unipolar on the 240 scale.
        If System > 2 Then Bipolar = True Else Bipolar = False
        If (System = 1 Or System = 3) Then Scale90 = True Else Scale90 = False
        ' ReDim with 2 creates three slots, indexes 0 to 2.
        ReDim BreakPoints(2)
        ' Each break point takes the caller's X value, while the other two constructor arguments
        ' are fixed per index.
        BreakPoints(0) = New objBreakPoint(OutputParam, Bp1, 0.0, 100.0)
        BreakPoints(1) = New objBreakPoint(OutputParam, Bp2, 300.0, 100.0)
        BreakPoints(2) = New objBreakPoint(OutputParam, Bp3, -300.0, 100.0)
    End Sub

    Public Sub RefreshScale(ByVal newOutputParam As Short)
        'monitor output

        OutputParam = newOutputParam

        EditForm.lblUnit1.Text = Unit
        EditForm.lblUnit2.Text = Unit
        EditForm.lblUnit3.Text = Unit

        EditForm.lblUnit.Text = Unit
        EditForm.txtX1.Text = ""
        EditForm.txtX2.Text = ""
        EditForm.txtX3.Text = ""
        EditForm.txtX1.Text = BreakPoints(0).ValueX
        EditForm.txtX2.Text = BreakPoints(1).ValueX
        EditForm.txtX3.Text = BreakPoints(2).ValueX

        ' For CapInd parameters each box shows GetTextCapInd output, and each button's Tag selects
        ' its label: 0 gives the cap string and anything else the ind string.
        If MySettings.Proc100.Params(OutputParam).Flag = "CapInd" Then
            EditForm.txtX1.Text = MySettings.Proc100.GetTextCapInd(BreakPoints(0).ValueX, EditForm.cmdCapInd1.Tag, False)
            If EditForm.cmdCapInd1.Tag = 0 Then EditForm.cmdCapInd1.Text = ResLang.GetString("Res36_Energy_Unit_Cap") Else EditForm.cmdCapInd1.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
            EditForm.txtX2.Text = MySettings.Proc100.GetTextCapInd(BreakPoints(1).ValueX, EditForm.cmdCapInd2.Tag, False)
            If EditForm.cmdCapInd2.Tag = 0 Then EditForm.cmdCapInd2.Text = ResLang.GetString("Res36_Energy_Unit_Cap") Else EditForm.cmdCapInd2.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
            EditForm.txtX3.Text = MySettings.Proc100.GetTextCapInd(BreakPoints(2).ValueX, EditForm.cmdCapInd3.Tag, False)
            If EditForm.cmdCapInd3.Tag = 0 Then EditForm.cmdCapInd3.Text = ResLang.GetString("Res36_Energy_Unit_Cap") Else EditForm.cmdCapInd3.Text = ResLang.GetString("Res36_Energy_Unit_Ind")
        End If


        'Check limits (ScaleX.Min, ScaleX.Max)
        If BreakPoints(0).ValueX > ScaleX.Max Then
            ' Clamping runs after the CapInd formatting, so a clamped value replaces the formatted
            ' text with plain ValueX; with Max 100 and ValueX 120, txtX1 shows 100.
            BreakPoints(0).ValueX = ScaleX.Max
            EditForm.txtX1.Text = BreakPoints(0).ValueX
        End If
        If BreakPoints(0).ValueX < ScaleX.Min Then
            BreakPoints(0).ValueX = ScaleX.Min
            EditForm.txtX1.Text = BreakPoints(0).ValueX
        End If

        If BreakPoints(1).ValueX > ScaleX.Max Then
            BreakPoints(1).ValueX = ScaleX.Max
            EditForm.txtX2.Text = BreakPoints(1).ValueX
        End If
        If BreakPoints(1).ValueX < ScaleX.Min Then
            BreakPoints(1).ValueX = ScaleX.Min
            EditForm.txtX2.Text = BreakPoints(1).ValueX
        End If

        If BreakPoints(2).ValueX > ScaleX.Max Then
            BreakPoints(2).ValueX = ScaleX.Max
            EditForm.txtX3.Text = BreakPoints(2).ValueX
        End If
        If BreakPoints(2).ValueX < ScaleX.Min Then
            BreakPoints(2).ValueX = ScaleX.Min
            EditForm.txtX3.Text = BreakPoints(2).ValueX
        End If

        ' Scale90 picks the "Scale_90" image and its label positions, otherwise "Scale_240" with
        ' its own positions.
        If Scale90 Then
            EditForm.picScale.Image = EditForm.ImageScale.Images("Scale_90")
            EditForm.lblUnit.Location = New Point(160, 70)
            EditForm.lblMax.Location = New Point(279, 85)
            EditForm.lblMin.Location = New Point(200, 183)
            EditForm.lblMax.TextAlign = ContentAlignment.MiddleCenter
            If Bipolar Then
                EditForm.lblZero.Location = New Point(230, 115)
                EditForm.lblMin.Visible = True
                EditForm.lblZero.TextAlign = ContentAlignment.MiddleLeft
            Else
                ' This runs after lblMin has been placed, so lblZero takes the new min position
                ' while lblMin is hidden, leaving one label at the low end.
                EditForm.lblZero.Location = EditForm.lblMin.Location
                EditForm.lblMin.Visible = False
                EditForm.lblZero.TextAlign = ContentAlignment.MiddleLeft
            End If
        Else
            EditForm.picScale.Image = EditForm.ImageScale.Images("Scale_240")
            EditForm.lblUnit.Location = New Point(150, 60)
            EditForm.lblMax.Location = New Point(246, 171)
            EditForm.lblMin.Location = New Point(194, 171)
            EditForm.lblMax.TextAlign = ContentAlignment.MiddleRight
            If Bipolar Then
                EditForm.lblZero.Location = New Point(219, 85)
                EditForm.lblMin.Visible = True
                EditForm.lblZero.TextAlign = ContentAlignment.MiddleCenter
            Else
                ' Same as the 90 case: lblZero reuses the lblMin position just set and lblMin is
                ' hidden.
                EditForm.lblZero.Location = EditForm.lblMin.Location
                EditForm.lblMin.Visible = False
                EditForm.lblZero.TextAlign = ContentAlignment.MiddleLeft
            End If
        End If
    End Sub


End Class
