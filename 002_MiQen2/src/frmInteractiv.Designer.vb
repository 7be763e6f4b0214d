<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInteractiv
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInteractiv))
        Me.TimerLCD = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAlarm = New System.Windows.Forms.Timer(Me.components)
        Me.picLCD = New System.Windows.Forms.PictureBox()
        Me.PopupLcd = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblUp = New System.Windows.Forms.Label()
        Me.lblOK = New System.Windows.Forms.Label()
        Me.lblDown = New System.Windows.Forms.Label()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.Stat_Alarm2 = New System.Windows.Forms.Label()
        Me.Stat_Alarm1 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A1 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A2 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A3 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A4 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A5 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A6 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A7 = New System.Windows.Forms.Label()
        Me.Stat_Slot_A8 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B1 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B2 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B3 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B4 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B5 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B6 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B7 = New System.Windows.Forms.Label()
        Me.Stat_Slot_B8 = New System.Windows.Forms.Label()
        CType(Me.picLCD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerLCD
        '
        Me.TimerLCD.Interval = 1000
        '
        'TimerAlarm
        '
        Me.TimerAlarm.Interval = 600
        '
        'picLCD
        '
        Me.picLCD.BackColor = System.Drawing.SystemColors.ControlLight
        Me.picLCD.Location = New System.Drawing.Point(12, 12)
        Me.picLCD.Name = "picLCD"
        Me.picLCD.Size = New System.Drawing.Size(96, 48)
        Me.picLCD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picLCD.TabIndex = 0
        Me.picLCD.TabStop = False
        '
        'PopupLcd
        '
        Me.PopupLcd.Name = "ContextMenuStrip1"
        Me.PopupLcd.Size = New System.Drawing.Size(61, 4)
        '
        'lblUp
        '
        Me.lblUp.BackColor = System.Drawing.Color.Transparent
        Me.lblUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUp.Location = New System.Drawing.Point(135, 9)
        Me.lblUp.Name = "lblUp"
        Me.lblUp.Size = New System.Drawing.Size(36, 20)
        Me.lblUp.TabIndex = 1
        Me.lblUp.Tag = ""
        Me.lblUp.Text = "Up"
        '
        'lblOK
        '
        Me.lblOK.BackColor = System.Drawing.Color.Transparent
        Me.lblOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblOK.Location = New System.Drawing.Point(135, 29)
        Me.lblOK.Name = "lblOK"
        Me.lblOK.Size = New System.Drawing.Size(36, 20)
        Me.lblOK.TabIndex = 1
        Me.lblOK.Tag = ""
        Me.lblOK.Text = "OK"
        '
        'lblDown
        '
        Me.lblDown.BackColor = System.Drawing.Color.Transparent
        Me.lblDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDown.Location = New System.Drawing.Point(135, 49)
        Me.lblDown.Name = "lblDown"
        Me.lblDown.Size = New System.Drawing.Size(36, 20)
        Me.lblDown.TabIndex = 1
        Me.lblDown.Tag = ""
        Me.lblDown.Text = "Down"
        '
        'lblLeft
        '
        Me.lblLeft.BackColor = System.Drawing.Color.Transparent
        Me.lblLeft.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblLeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLeft.Location = New System.Drawing.Point(135, 68)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(36, 20)
        Me.lblLeft.TabIndex = 1
        Me.lblLeft.Tag = ""
        Me.lblLeft.Text = "Left"
        '
        'lblRight
        '
        Me.lblRight.BackColor = System.Drawing.Color.Transparent
        Me.lblRight.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblRight.Location = New System.Drawing.Point(133, 88)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(36, 20)
        Me.lblRight.TabIndex = 1
        Me.lblRight.Tag = ""
        Me.lblRight.Text = "Right"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblType.Location = New System.Drawing.Point(177, 9)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(51, 19)
        Me.lblType.TabIndex = 6
        Me.lblType.Text = "TYPE"
        Me.lblType.Visible = False
        '
        'Stat_Alarm2
        '
        Me.Stat_Alarm2.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Alarm2.Image = CType(resources.GetObject("Stat_Alarm2.Image"), System.Drawing.Image)
        Me.Stat_Alarm2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Alarm2.Location = New System.Drawing.Point(35, 75)
        Me.Stat_Alarm2.Name = "Stat_Alarm2"
        Me.Stat_Alarm2.Size = New System.Drawing.Size(15, 15)
        Me.Stat_Alarm2.TabIndex = 7
        Me.Stat_Alarm2.Visible = False
        '
        'Stat_Alarm1
        '
        Me.Stat_Alarm1.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Alarm1.Image = CType(resources.GetObject("Stat_Alarm1.Image"), System.Drawing.Image)
        Me.Stat_Alarm1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Alarm1.Location = New System.Drawing.Point(12, 73)
        Me.Stat_Alarm1.Name = "Stat_Alarm1"
        Me.Stat_Alarm1.Size = New System.Drawing.Size(17, 17)
        Me.Stat_Alarm1.TabIndex = 7
        Me.Stat_Alarm1.Visible = False
        '
        'Stat_Slot_A1
        '
        Me.Stat_Slot_A1.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A1.Image = CType(resources.GetObject("Stat_Slot_A1.Image"), System.Drawing.Image)
        Me.Stat_Slot_A1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A1.Location = New System.Drawing.Point(12, 119)
        Me.Stat_Slot_A1.Name = "Stat_Slot_A1"
        Me.Stat_Slot_A1.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A1.TabIndex = 7
        Me.Stat_Slot_A1.Visible = False
        '
        'Stat_Slot_A2
        '
        Me.Stat_Slot_A2.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A2.Image = CType(resources.GetObject("Stat_Slot_A2.Image"), System.Drawing.Image)
        Me.Stat_Slot_A2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A2.Location = New System.Drawing.Point(34, 119)
        Me.Stat_Slot_A2.Name = "Stat_Slot_A2"
        Me.Stat_Slot_A2.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A2.TabIndex = 7
        Me.Stat_Slot_A2.Visible = False
        '
        'Stat_Slot_A3
        '
        Me.Stat_Slot_A3.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A3.Image = CType(resources.GetObject("Stat_Slot_A3.Image"), System.Drawing.Image)
        Me.Stat_Slot_A3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A3.Location = New System.Drawing.Point(53, 119)
        Me.Stat_Slot_A3.Name = "Stat_Slot_A3"
        Me.Stat_Slot_A3.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A3.TabIndex = 7
        Me.Stat_Slot_A3.Visible = False
        '
        'Stat_Slot_A4
        '
        Me.Stat_Slot_A4.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A4.Image = CType(resources.GetObject("Stat_Slot_A4.Image"), System.Drawing.Image)
        Me.Stat_Slot_A4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A4.Location = New System.Drawing.Point(75, 119)
        Me.Stat_Slot_A4.Name = "Stat_Slot_A4"
        Me.Stat_Slot_A4.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A4.TabIndex = 7
        Me.Stat_Slot_A4.Visible = False
        '
        'Stat_Slot_A5
        '
        Me.Stat_Slot_A5.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A5.Image = CType(resources.GetObject("Stat_Slot_A5.Image"), System.Drawing.Image)
        Me.Stat_Slot_A5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A5.Location = New System.Drawing.Point(95, 119)
        Me.Stat_Slot_A5.Name = "Stat_Slot_A5"
        Me.Stat_Slot_A5.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A5.TabIndex = 7
        Me.Stat_Slot_A5.Visible = False
        '
        'Stat_Slot_A6
        '
        Me.Stat_Slot_A6.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A6.Image = CType(resources.GetObject("Stat_Slot_A6.Image"), System.Drawing.Image)
        Me.Stat_Slot_A6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A6.Location = New System.Drawing.Point(117, 119)
        Me.Stat_Slot_A6.Name = "Stat_Slot_A6"
        Me.Stat_Slot_A6.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A6.TabIndex = 7
        Me.Stat_Slot_A6.Visible = False
        '
        'Stat_Slot_A7
        '
        Me.Stat_Slot_A7.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A7.Image = CType(resources.GetObject("Stat_Slot_A7.Image"), System.Drawing.Image)
        Me.Stat_Slot_A7.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A7.Location = New System.Drawing.Point(133, 119)
        Me.Stat_Slot_A7.Name = "Stat_Slot_A7"
        Me.Stat_Slot_A7.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A7.TabIndex = 7
        Me.Stat_Slot_A7.Visible = False
        '
        'Stat_Slot_A8
        '
        Me.Stat_Slot_A8.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_A8.Image = CType(resources.GetObject("Stat_Slot_A8.Image"), System.Drawing.Image)
        Me.Stat_Slot_A8.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_A8.Location = New System.Drawing.Point(155, 119)
        Me.Stat_Slot_A8.Name = "Stat_Slot_A8"
        Me.Stat_Slot_A8.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_A8.TabIndex = 7
        Me.Stat_Slot_A8.Visible = False
        '
        'Stat_Slot_B1
        '
        Me.Stat_Slot_B1.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B1.Image = CType(resources.GetObject("Stat_Slot_B1.Image"), System.Drawing.Image)
        Me.Stat_Slot_B1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B1.Location = New System.Drawing.Point(12, 135)
        Me.Stat_Slot_B1.Name = "Stat_Slot_B1"
        Me.Stat_Slot_B1.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B1.TabIndex = 7
        Me.Stat_Slot_B1.Visible = False
        '
        'Stat_Slot_B2
        '
        Me.Stat_Slot_B2.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B2.Image = CType(resources.GetObject("Stat_Slot_B2.Image"), System.Drawing.Image)
        Me.Stat_Slot_B2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B2.Location = New System.Drawing.Point(34, 135)
        Me.Stat_Slot_B2.Name = "Stat_Slot_B2"
        Me.Stat_Slot_B2.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B2.TabIndex = 7
        Me.Stat_Slot_B2.Visible = False
        '
        'Stat_Slot_B3
        '
        Me.Stat_Slot_B3.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B3.Image = CType(resources.GetObject("Stat_Slot_B3.Image"), System.Drawing.Image)
        Me.Stat_Slot_B3.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B3.Location = New System.Drawing.Point(53, 135)
        Me.Stat_Slot_B3.Name = "Stat_Slot_B3"
        Me.Stat_Slot_B3.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B3.TabIndex = 7
        Me.Stat_Slot_B3.Visible = False
        '
        'Stat_Slot_B4
        '
        Me.Stat_Slot_B4.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B4.Image = CType(resources.GetObject("Stat_Slot_B4.Image"), System.Drawing.Image)
        Me.Stat_Slot_B4.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B4.Location = New System.Drawing.Point(75, 135)
        Me.Stat_Slot_B4.Name = "Stat_Slot_B4"
        Me.Stat_Slot_B4.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B4.TabIndex = 7
        Me.Stat_Slot_B4.Visible = False
        '
        'Stat_Slot_B5
        '
        Me.Stat_Slot_B5.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B5.Image = CType(resources.GetObject("Stat_Slot_B5.Image"), System.Drawing.Image)
        Me.Stat_Slot_B5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B5.Location = New System.Drawing.Point(95, 135)
        Me.Stat_Slot_B5.Name = "Stat_Slot_B5"
        Me.Stat_Slot_B5.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B5.TabIndex = 7
        Me.Stat_Slot_B5.Visible = False
        '
        'Stat_Slot_B6
        '
        Me.Stat_Slot_B6.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B6.Image = CType(resources.GetObject("Stat_Slot_B6.Image"), System.Drawing.Image)
        Me.Stat_Slot_B6.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B6.Location = New System.Drawing.Point(117, 135)
        Me.Stat_Slot_B6.Name = "Stat_Slot_B6"
        Me.Stat_Slot_B6.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B6.TabIndex = 7
        Me.Stat_Slot_B6.Visible = False
        '
        'Stat_Slot_B7
        '
        Me.Stat_Slot_B7.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B7.Image = CType(resources.GetObject("Stat_Slot_B7.Image"), System.Drawing.Image)
        Me.Stat_Slot_B7.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B7.Location = New System.Drawing.Point(133, 135)
        Me.Stat_Slot_B7.Name = "Stat_Slot_B7"
        Me.Stat_Slot_B7.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B7.TabIndex = 7
        Me.Stat_Slot_B7.Visible = False
        '
        'Stat_Slot_B8
        '
        Me.Stat_Slot_B8.BackColor = System.Drawing.Color.Transparent
        Me.Stat_Slot_B8.Image = CType(resources.GetObject("Stat_Slot_B8.Image"), System.Drawing.Image)
        Me.Stat_Slot_B8.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Stat_Slot_B8.Location = New System.Drawing.Point(155, 135)
        Me.Stat_Slot_B8.Name = "Stat_Slot_B8"
        Me.Stat_Slot_B8.Size = New System.Drawing.Size(16, 16)
        Me.Stat_Slot_B8.TabIndex = 7
        Me.Stat_Slot_B8.Visible = False
        '
        'frmInteractiv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(247, 167)
        Me.Controls.Add(Me.Stat_Slot_B8)
        Me.Controls.Add(Me.Stat_Slot_A8)
        Me.Controls.Add(Me.Stat_Slot_B7)
        Me.Controls.Add(Me.Stat_Slot_A7)
        Me.Controls.Add(Me.Stat_Slot_B6)
        Me.Controls.Add(Me.Stat_Slot_A6)
        Me.Controls.Add(Me.Stat_Slot_B5)
        Me.Controls.Add(Me.Stat_Slot_A5)
        Me.Controls.Add(Me.Stat_Slot_B4)
        Me.Controls.Add(Me.Stat_Slot_A4)
        Me.Controls.Add(Me.Stat_Slot_B3)
        Me.Controls.Add(Me.Stat_Slot_A3)
        Me.Controls.Add(Me.Stat_Slot_B2)
        Me.Controls.Add(Me.Stat_Slot_A2)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.Stat_Slot_B1)
        Me.Controls.Add(Me.Stat_Alarm1)
        Me.Controls.Add(Me.Stat_Slot_A1)
        Me.Controls.Add(Me.lblRight)
        Me.Controls.Add(Me.Stat_Alarm2)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.lblDown)
        Me.Controls.Add(Me.lblOK)
        Me.Controls.Add(Me.lblUp)
        Me.Controls.Add(Me.picLCD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInteractiv"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.picLCD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimerLCD As System.Windows.Forms.Timer
    Friend WithEvents TimerAlarm As System.Windows.Forms.Timer
    Friend WithEvents picLCD As System.Windows.Forms.PictureBox
    Friend WithEvents PopupLcd As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblUp As System.Windows.Forms.Label
    Friend WithEvents lblOK As System.Windows.Forms.Label
    Friend WithEvents lblDown As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents Stat_Alarm2 As System.Windows.Forms.Label
    Friend WithEvents Stat_Alarm1 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A1 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A2 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A3 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A4 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A5 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A6 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A7 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_A8 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B1 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B2 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B3 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B4 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B5 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B6 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B8 As System.Windows.Forms.Label
    Friend WithEvents Stat_Slot_B7 As System.Windows.Forms.Label
End Class
