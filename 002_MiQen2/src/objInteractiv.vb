' Emulates the front panel of a measuring device inside the form it is given: it sizes and skins
' the form for the interface type, places the key, alarm and slot controls, and redraws the LCD
' from data read over the communication link. The constructor lays out the form through FormIni,
' and RazporediGradnike must run before ReadData because it sets AlarmReg, which CheckAlarms
' reads. Each ReadData call sends one key code, decodes the returned 1-bit screen into a zoomed
' colour image plus a black-on-white copy for CopyImage, then refreshes the alarm timer and the
' slot indicators. Any failure along the way replaces the screen with an error message from
' LCDError.
Imports MiQen2.xb_Deklaracije
Public Class objInteractiv

    ''' <summary>
    ''' TypeOM is the key into MySMA.Devices. InterType picks the layout branch in FormIni and
    ''' RazporediGradnike. NoOfSlots chooses the background file variant.
    ''' </summary>
    Public TypeOM, SerNo, InterType, NoOfSlots As String
    Public InterForm As frmInteractiv

    Public AlarmStatusControl As Object
    ''' <summary>
    ''' Unscaled black-on-white copy of the last screen, used only by CopyImage. It stays Nothing
    ''' until DecodeImage or LCDError has run.
    ''' </summary>
    Private ImageCopy As Image
    ''' <summary>
    ''' Zoom scales the 128x66 LCD bitmap. BorderWidth is added to every control position so the
    ''' layout sits inside the skin margin. Both stay 0 if InterType matches no case in FormIni.
    ''' </summary>
    Private Zoom, BorderWidth As Single
    Private AlarmReg As String
    ''' <summary>
    ''' Number of registers read for alarms. A value of 0 turns alarm polling off in ReadData.
    ''' </summary>
    Private AlarmLen As Byte

    Public Sub New(ByVal newTypeOM As String, ByVal newSerNo As String, ByVal newSoftVer As String, ByVal newInterType As String, ByVal newInterForm As System.Windows.Forms.Form, ByVal newNoOfSlots As String)
        TypeOM = newTypeOM
        SerNo = newSerNo
        InterType = newInterType
        InterForm = newInterForm
        NoOfSlots = newNoOfSlots
        ' FormIni runs only after InterType, InterForm, TypeOM and NoOfSlots are assigned, because
        ' it reads all of them.
        FormIni()

        ' CByte rounds to even, so an InterAlarms of 32 gives 2, 24 gives 2 (1.5 rounds up), and 8
        ' gives 0 (0.5 rounds down), which disables alarm checks.
        AlarmLen = CByte(MySMA.Devices(TypeOM).InterAlarms / 16)

        ' For devices flagged "AlarmCount_", the last three characters of the flag are parsed as a
        ' number. CShort throws if they are not numeric. When that number is below the value
        ' objSettingInfo derives from the reported software version, only one alarm register is
        ' read.
        If MySMA.Devices(TypeOM).Flag Like "AlarmCount_*" Then
            Dim SoftVer_Int As Short = CShort(Right(MySMA.Devices(TypeOM).Flag, 3))
            Dim SoftVer_Obj As New objSettingInfo
            SoftVer_Obj.DeviceTypeOM = TypeOM
            SoftVer_Obj.SoftVer_Str = newSoftVer
            If SoftVer_Int < SoftVer_Obj.SoftVer_Int Then
                AlarmLen = 1
            End If
        End If

    End Sub


    Public Sub CopyImage()


        Clipboard.Clear()
        Clipboard.SetData(System.Windows.Forms.DataFormats.Bitmap, ImageCopy)


    End Sub

    Private Sub FormIni()

        Dim PicHeight, PicWidth As Integer
        Dim BackCol As Color
        Dim FileLocation As String
        Dim BorderWidthTotal_Width As Short
        Dim BorderWidthTotal_Height As Integer

        ' The default margin is 12. MC7X4/MW7X4 override it with 16 before any position that uses
        ' it is computed.
        BorderWidth = 12
        ' Stat_Alarm2 is the default alarm indicator. MI7140 and MAVO-group MC7X4/MW7X4 devices
        ' switch to Stat_Alarm1.
        AlarmStatusControl = InterForm.Stat_Alarm2

        Select Case InterType
            Case "MI7140"
                PicHeight = 320
                PicWidth = 320
                BackCol = Color.FromKnownColor(KnownColor.Black)
                InterForm.picLCD.Size = New System.Drawing.Size(258, 141)
                InterForm.picLCD.Location = New System.Drawing.Point(30 + BorderWidth, 66 + BorderWidth)
                Zoom = 1.8
                AlarmStatusControl = InterForm.Stat_Alarm1
            Case "MC300", "MT400", "MC700", "MT500"
                PicHeight = 320
                PicWidth = 320
                BackCol = Color.FromKnownColor(KnownColor.Black)
                InterForm.picLCD.Size = New System.Drawing.Size(258, 141)
                InterForm.picLCD.Location = New System.Drawing.Point(32 + BorderWidth, 58 + BorderWidth)
                Zoom = 1.8
            Case "MC7X4", "MW7X4"
                PicHeight = 469
                PicWidth = 469
                BackCol = Color.FromKnownColor(KnownColor.Black)
                BorderWidth = 16
                InterForm.picLCD.Size = New System.Drawing.Size(258, 141)
                InterForm.picLCD.Location = New System.Drawing.Point(106 + BorderWidth, 133 + BorderWidth)
                Zoom = 1.8
                If MySMA.Devices(TypeOM).Group = "MAVO" Then
                    AlarmStatusControl = InterForm.Stat_Alarm1
                End If
            Case "MC600"
                PicHeight = 137
                PicWidth = 360
                BackCol = Color.FromKnownColor(KnownColor.WhiteSmoke)
                InterForm.picLCD.Size = New System.Drawing.Size(178, 98)
                InterForm.picLCD.Location = New System.Drawing.Point(18 + BorderWidth, 31 + BorderWidth)
                Zoom = 1.25
        End Select

        ' Half of the horizontal non-client width is one side frame. Subtracting it from the
        ' vertical non-client height leaves the caption part. The client area therefore ends up
        ' exactly Pic + 2·BorderWidth. For MI7140 that is 320 + 24 = 344 pixels square.
        BorderWidthTotal_Width = (InterForm.Width - InterForm.ClientSize.Width) / 2
        BorderWidthTotal_Height = InterForm.Height - InterForm.ClientSize.Height - BorderWidthTotal_Width
        InterForm.Width = PicWidth + 2 * BorderWidth + 2 * BorderWidthTotal_Width
        InterForm.Height = PicHeight + 2 * BorderWidth + BorderWidthTotal_Width + BorderWidthTotal_Height
        ' The skin is loaded from "<startup>\Interactiv\<InterStyle>.ffp", or
        ' "<InterStyle>_<NoOfSlots>.ffp" when a slot count is given. If the file is missing, the
        ' form shows only BackCol.
        FileLocation = Application.StartupPath & "\Interactiv\" & MySMA.Devices(TypeOM).InterStyle & ".ffp"

        If Not NoOfSlots = "" Then
            FileLocation = Application.StartupPath & "\Interactiv\" & MySMA.Devices(TypeOM).InterStyle & "_" & NoOfSlots & ".ffp"

        End If
        If System.IO.File.Exists(FileLocation) Then
            InterForm.BackgroundImage = System.Drawing.Image.FromFile(FileLocation)
        End If
        InterForm.BackColor = BackCol
        ' Centres the form on MDIForm1, pushed down by two command-toolbar heights and right by
        ' half the general toolbar width.
        InterForm.Top = MDIForm1.Top + 2 * MDIForm1.ToolCommands.Height + (MDIForm1.Height - InterForm.Height) / 2
        InterForm.Left = MDIForm1.Left + (MDIForm1.Width + MDIForm1.ToolGeneral.Width - InterForm.Width) / 2

    End Sub

    ''' <summary>
    ''' Places the keypad labels, the alarm indicator and the slot indicators, and selects the alarm
    ''' register, all per InterType. This must be called after FormIni, which sets BorderWidth and
    ''' AlarmStatusControl. AlarmStatusControl is typed Object, so its Size and Location are set
    ''' late-bound.
    ''' </summary>
    Public Sub RazporediGradnike()
        Dim i As Byte = 0
        Select Case InterType
            Case "MI7140"
                InterForm.lblUp.Size = New System.Drawing.Size(41, 41)
                InterForm.lblUp.Location = New System.Drawing.Point(35 + BorderWidth, 232 + BorderWidth)
                InterForm.lblDown.Size = New System.Drawing.Size(41, 41)
                InterForm.lblDown.Location = New System.Drawing.Point(104 + BorderWidth, 232 + BorderWidth)
                InterForm.lblLeft.Size = New System.Drawing.Size(41, 41)
                InterForm.lblLeft.Location = New System.Drawing.Point(173 + BorderWidth, 232 + BorderWidth)
                InterForm.lblRight.Size = New System.Drawing.Size(41, 41)
                InterForm.lblRight.Location = New System.Drawing.Point(243 + BorderWidth, 232 + BorderWidth)
                AlarmStatusControl.Size = New System.Drawing.Size(17, 17)
                AlarmStatusControl.Location = New System.Drawing.Point(55 + BorderWidth, 282 + BorderWidth)
                AlarmReg = "30121"
                InterForm.lblOK.Visible = False
            Case "MC300", "MT400", "MC700", "MT500"
                InterForm.lblUp.Size = New System.Drawing.Size(41, 25)
                InterForm.lblUp.Location = New System.Drawing.Point(210 + BorderWidth, 216 + BorderWidth)
                InterForm.lblOK.Size = New System.Drawing.Size(41, 25)
                InterForm.lblOK.Location = New System.Drawing.Point(210 + BorderWidth, 244 + BorderWidth)
                InterForm.lblDown.Size = New System.Drawing.Size(41, 25)
                InterForm.lblDown.Location = New System.Drawing.Point(210 + BorderWidth, 272 + BorderWidth)
                InterForm.lblLeft.Size = New System.Drawing.Size(33, 33)
                InterForm.lblLeft.Location = New System.Drawing.Point(174 + BorderWidth, 240 + BorderWidth)
                InterForm.lblRight.Size = New System.Drawing.Size(33, 33)
                InterForm.lblRight.Location = New System.Drawing.Point(256 + BorderWidth, 240 + BorderWidth)
                AlarmStatusControl.Size = New System.Drawing.Size(15, 15)
                AlarmStatusControl.Location = New System.Drawing.Point(97 + BorderWidth, 274 + BorderWidth)
                AlarmReg = "30191"
                InterForm.lblOK.Visible = True
            Case "MC7X4", "MW7X4"
                InterForm.lblUp.Size = New System.Drawing.Size(41, 25)
                InterForm.lblUp.Location = New System.Drawing.Point(284 + BorderWidth, 290 + BorderWidth)
                InterForm.lblOK.Size = New System.Drawing.Size(41, 25)
                InterForm.lblOK.Location = New System.Drawing.Point(284 + BorderWidth, 318 + BorderWidth)
                InterForm.lblDown.Size = New System.Drawing.Size(41, 25)
                InterForm.lblDown.Location = New System.Drawing.Point(284 + BorderWidth, 346 + BorderWidth)
                InterForm.lblLeft.Size = New System.Drawing.Size(33, 33)
                InterForm.lblLeft.Location = New System.Drawing.Point(248 + BorderWidth, 314 + BorderWidth)
                InterForm.lblRight.Size = New System.Drawing.Size(33, 33)
                InterForm.lblRight.Location = New System.Drawing.Point(330 + BorderWidth, 314 + BorderWidth)
                AlarmStatusControl.Size = New System.Drawing.Size(15, 15)
                AlarmStatusControl.Location = New System.Drawing.Point(171 + BorderWidth, 348 + BorderWidth)
                ' The MAVO variant keeps the same position and only shrinks the indicator.
                If MySMA.Devices(TypeOM).Group = "MAVO" Then
                    AlarmStatusControl.Size = New System.Drawing.Size(11, 11)
                    AlarmStatusControl.Location = New System.Drawing.Point(171 + BorderWidth, 348 + BorderWidth)
                End If
                AlarmReg = "30191"
                InterForm.lblOK.Visible = True
                ' i is not reset between the two loops, so SlotB indicators continue the row after
                ' SlotA. With four SlotA entries, the first SlotB x is 113 + 18·4 + 16 = 201.
                Dim entry1 As KeyValuePair(Of String, Object)
                For Each entry1 In InterForm.SlotA
                    entry1.Value.Size = New System.Drawing.Size(16, 16)
                    entry1.Value.Location = New System.Drawing.Point(71 + 18 * i + BorderWidth, 419 + BorderWidth)
                    i += 1
                Next
                Dim entry2 As KeyValuePair(Of String, Object)
                For Each entry2 In InterForm.SlotB
                    entry2.Value.Size = New System.Drawing.Size(16, 16)
                    entry2.Value.Location = New System.Drawing.Point(113 + 18 * i + BorderWidth, 419 + BorderWidth)
                    i += 1
                Next

            Case "MC600"
                InterForm.lblUp.Size = New System.Drawing.Size(33, 25)
                InterForm.lblUp.Location = New System.Drawing.Point(280 + BorderWidth, 40 + BorderWidth)
                InterForm.lblOK.Size = New System.Drawing.Size(33, 25)
                InterForm.lblOK.Location = New System.Drawing.Point(280 + BorderWidth, 68 + BorderWidth)
                InterForm.lblDown.Size = New System.Drawing.Size(33, 25)
                InterForm.lblDown.Location = New System.Drawing.Point(280 + BorderWidth, 96 + BorderWidth)
                InterForm.lblLeft.Size = New System.Drawing.Size(25, 25)
                InterForm.lblLeft.Location = New System.Drawing.Point(256 + BorderWidth, 68 + BorderWidth)
                InterForm.lblRight.Size = New System.Drawing.Size(25, 25)
                InterForm.lblRight.Location = New System.Drawing.Point(312 + BorderWidth, 68 + BorderWidth)
                AlarmStatusControl.Size = New System.Drawing.Size(15, 15)
                AlarmStatusControl.Location = New System.Drawing.Point(214 + BorderWidth, 70 + BorderWidth)
                AlarmReg = "30191"
                InterForm.lblOK.Visible = True
        End Select

        If InterType = "MT500" Or InterType = "MT400" Then
            InterForm.lblType.Text = TypeOM
            If MySMA.Devices(TypeOM).InterStyle = "IT500" Then
                InterForm.lblType.Location = New System.Drawing.Point(240 + BorderWidth, 20 + BorderWidth)
                InterForm.lblType.ForeColor = Color.Gainsboro
            Else
                InterForm.lblType.Location = New System.Drawing.Point(180 + BorderWidth, 20 + BorderWidth)
                InterForm.lblType.ForeColor = Color.DarkBlue
                If Left(TypeOM, 1) = "I" Or Left(TypeOM, 1) = "i" Then
                    InterForm.lblType.Text = "iSTAT  i" & Right(TypeOM, TypeOM.Length - 1)
                End If
            End If
            InterForm.lblType.Visible = True
        Else
            InterForm.lblType.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' KeyIndex 0 to 4 maps to the key bit 16, 8, 4, 2, 1. An index of 5 or more sends 0, which
    ''' only refreshes the screen.
    ''' </summary>
    Public Sub ReadData(ByVal KeyIndex As Short)

        ' Any error jumps to exit_sub, draws the error screen, and Resume Next continues after the
        ' failing statement. The alarm and slot checks, the timer re-enable and Off_Stop therefore
        ' still run after a failed read.
        On Error GoTo exit_sub
        MyComm.On_Start()
        ' The LCD timer is paused during the exchange and re-enabled only at the end.
        InterForm.TimerLCD.Enabled = False

        Dim Buffer As String
        Dim key As Short = 0

        If KeyIndex < 5 Then
            key = 2 ^ (4 - KeyIndex)
        End If

        Buffer = MBkeyLCD(key)

        ' An empty reply is raised as error 1 so that it takes the same LCDError path as a thrown
        ' exception.
        If Buffer = "" Then
            Error 1
        Else
            DecodeImage(Buffer)
        End If


        If Not AlarmLen = 0 Then
            CheckAlarms()
        End If
        ' Slot visibility is refreshed only for InterType "MC7X4".
        If InterType = "MC7X4" Then
            CheckSlots()
        End If

        InterForm.TimerLCD.Enabled = True
        MyComm.Off_Stop()
        Exit Sub
exit_sub:
        LCDError()
        Resume Next

    End Sub

    ''' <summary>
    ''' Starts or stops TimerAlarm depending on whether the alarm block is non-zero. It uses
    ''' AlarmReg and AlarmLen, so RazporediGradnike and the constructor must have run first.
    ''' </summary>
    Private Sub CheckAlarms()


        ' For MC300/MT400, register 40100 selects the alarm register. A value of 0 selects 30191.
        ' Otherwise MC300 uses 30121, and MT400 returns early without touching TimerAlarm, which
        ' keeps its previous state.
        If InterType = "MC300" Or InterType = "MT400" Then
            Dim MD_Model As Byte = CByte(DecodeSettMeas.DecodeT1(MyComm.ReadReg(40100)))

            If MD_Model = 0 Then
                AlarmReg = "30191"
            Else
                If InterType = "MC300" Then AlarmReg = "30121"
                If InterType = "MT400" Then Exit Sub
            End If
        End If
        Dim Buffer As String = MyComm.ReadBlock(AlarmReg, AlarmLen)

        ' Only the first and last two-character words are tested. When AlarmLen is 1, both Left
        ' and Right read the same word.
        If DecodeSettMeas.DecodeT1(Left(Buffer, 2)) > 0 Or DecodeSettMeas.DecodeT1(Right(Buffer, 2)) > 0 Then
            If Not InterForm.TimerAlarm.Enabled Then
                InterForm.TimerAlarm.Enabled = True
            End If
        Else
            InterForm.TimerAlarm.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Reads two words from 34001, one per slot bank. Each dictionary key of SlotA/SlotB is treated
    ''' as a bit number in its bank's value and sets that indicator's visibility. A key that is not
    ''' numeric makes CShort throw, which ReadData's handler catches.
    ''' </summary>
    Private Sub CheckSlots()
        Dim Buffer As String = MyComm.ReadBlock(34001, 2)
        Dim SlotA As String = DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(Left(Buffer, 2)), 2, "")
        Dim SlotB As String = DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(Right(Buffer, 2)), 2, "")

        Dim entry1 As KeyValuePair(Of String, Object)
        For Each entry1 In InterForm.SlotA
            entry1.Value.visible = DecodeSettMeas.Decode_Bit(SlotA, CShort(entry1.Key), CShort(entry1.Key))
        Next
        Dim entry2 As KeyValuePair(Of String, Object)
        For Each entry2 In InterForm.SlotB
            entry2.Value.visible = DecodeSettMeas.Decode_Bit(SlotB, CShort(entry2.Key), CShort(entry2.Key))
        Next

    End Sub

    ''' <summary>
    ''' The buffer holds 64 rows of 16 characters. The low byte of each character is 8 pixels, with
    ''' the most significant bit leftmost. It needs at least 1024 characters. A shorter buffer makes
    ''' AscW fail on an empty Mid result, and that ends in LCDError.
    ''' </summary>
    Private Sub DecodeImage(ByVal Buffer As String)
        Dim img As Image = New Bitmap(128, 66)
        ImageCopy = New Bitmap(128, 66)
        Dim g As Graphics = Graphics.FromImage(img)
        Dim g2 As Graphics = Graphics.FromImage(ImageCopy)
        Dim LCDBackBrush As Brush = New SolidBrush(MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).BackColor)
        Dim LCDForeBrush As Brush = New SolidBrush(MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).ForeColor)
        Dim i, x, Stevec As Integer
        Dim byteVal As Long
        Dim y As Short
        Dim Lines As Byte = 16

        g.FillRectangle(LCDBackBrush, 0, 0, 128, 66)
        g2.FillRectangle(Brushes.White, 0, 0, 128, 66)

        For i = 64 To 1 Step -1
            y = 65 - i
            For Stevec = 1 To Lines
                ' Example: a character with value 160 in column group Stevec = 3 sets bits 7 and
                ' 5, which lights PosX 16 and 18.
                byteVal = AscW(Mid(Buffer, (i - 1) * Lines + Stevec, 1))
                For x = 0 To 7
                    Dim PosX As Short = Stevec * 8 + x - 8
                    If (byteVal And 128) Then
                        g.FillRectangle(LCDForeBrush, PosX, y, 1, 1)
                        g2.FillRectangle(Brushes.Black, PosX, y, 1, 1)
                    End If
                    ' Doubling shifts the next bit into the 128 position. Higher bits grow in the
                    ' Long but are never tested.
                    byteVal = byteVal * 2
                Next x
            Next Stevec
        Next i
        ' The previous image is disposed only after picLCD holds the new one, so the control never
        ' shows a disposed bitmap.
        Dim OldImage As Image = InterForm.picLCD.Image
        InterForm.picLCD.Image = ResizeImage(img)
        If OldImage IsNot Nothing Then OldImage.Dispose()
        img.Dispose()
        g.Dispose()
        g2.Dispose()
        LCDBackBrush.Dispose()
        LCDForeBrush.Dispose()
        InterForm.picLCD.BackColor = MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).BackColor

    End Sub

    ''' <summary>
    ''' Returns a new bitmap Zoom times the source size, rounded with CInt. At 1.8, 128x66 becomes
    ''' 230x119 (230.4 and 118.8). At 1.25 it becomes 160x82, because 82.5 rounds to even. The
    ''' caller owns the result and disposes the source.
    ''' </summary>
    Private Function ResizeImage(ByVal ImageCollor As Image) As Image
        Dim TimageCollor As New Bitmap(CInt(ImageCollor.Width * Zoom), CInt(ImageCollor.Height * Zoom))
        Dim g As Graphics = Graphics.FromImage(TimageCollor)

        ' The target rectangle is one pixel larger than the bitmap in each direction.
        g.DrawImage(ImageCollor, 0, 0, TimageCollor.Width + 1, TimageCollor.Height + 1)
        g.Dispose()
        Return TimageCollor

    End Function

    ''' <summary>
    ''' Shows a two-line communication error from the language resources in place of the LCD.
    ''' ImageCopy is reset to a blank white 128x66 bitmap, so CopyImage then copies no text.
    ''' </summary>
    Private Sub LCDError()
        Dim img As Image = New Bitmap(128, 66)
        ImageCopy = New Bitmap(128, 66)
        Dim LCDFont As New Font("Arial", 9, FontStyle.Bold)
        ' The large-zoom layouts (1.8) get a 200x100 bitmap and a 14-point font. The others keep
        ' 128x66 at 9 points. The image is not passed through ResizeImage.
        If Zoom > 1.5 Then
            img.Dispose()
            img = New Bitmap(200, 100)
            LCDFont.Dispose()
            LCDFont = New Font("Arial", 14, FontStyle.Bold)
        End If
        Dim g As Graphics = Graphics.FromImage(img)
        Dim g2 As Graphics = Graphics.FromImage(ImageCopy)
        Dim LCDBackBrush As Brush = New SolidBrush(MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).BackColor)
        Dim LCDForeBrush As Brush = New SolidBrush(MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).ForeColor)

        ' Only the top-left 128x66 is filled. On the larger bitmap the rest stays transparent, and
        ' picLCD's BackColor, set at the end, shows through.
        g.FillRectangle(LCDBackBrush, 0, 0, 128, 66)
        g2.FillRectangle(Brushes.White, 0, 0, 128, 66)

        Dim Tex As String = ResLang.GetString("Res99_03_Err_Comm_LCD_1")
        Dim myPoint As PointF
        myPoint = New PointF((img.Width - g.MeasureString(Tex, LCDFont).Width) / 2, 15)
        g.DrawString(Tex, LCDFont, LCDForeBrush, myPoint)

        Tex = ResLang.GetString("Res99_03_Err_Comm_LCD_2")
        ' The second line starts 1.3 times its own text height below the first line's top at y =
        ' 15. Both lines are centred horizontally on the bitmap width.
        myPoint = New PointF((img.Width - g.MeasureString(Tex, LCDFont).Width) / 2, CSng(15 + g.MeasureString(Tex, LCDFont).Height * 1.3))
        g.DrawString(Tex, LCDFont, LCDForeBrush, myPoint)

        Dim OldImage As Image = InterForm.picLCD.Image
        InterForm.picLCD.Image = img
        If OldImage IsNot Nothing Then OldImage.Dispose()
        g.Dispose()
        g2.Dispose()
        LCDBackBrush.Dispose()
        LCDForeBrush.Dispose()
        LCDFont.Dispose()
        InterForm.picLCD.BackColor = MySMA.LcdIlumination.Colors(MySMA.LcdIlumination.Selected).BackColor
    End Sub

End Class
