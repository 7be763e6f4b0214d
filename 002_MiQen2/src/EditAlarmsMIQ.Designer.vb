<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAlarmsMIQ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditAlarmsMIQ))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblProcent1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblUnit1 = New System.Windows.Forms.Label()
        Me.LblProcent2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblUnit2 = New System.Windows.Forms.Label()
        Me.txtMeja1 = New System.Windows.Forms.TextBox()
        Me.txtMeja2 = New System.Windows.Forms.TextBox()
        Me.cmdParameter = New System.Windows.Forms.Button()
        Me.imgControl = New System.Windows.Forms.ImageList(Me.components)
        Me.PopupMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdEqual1 = New System.Windows.Forms.Button()
        Me.cmdEqual2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(232, 167)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(151, 167)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Tag = "Res50_MemoryRecord_Param"
        Me.Label1.Text = "*Veličina:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Tag = "Res50_Alarm_On"
        Me.Label2.Text = "*Pogoj vklop:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Tag = "Res50_Alarm_Off"
        Me.Label3.Text = "*Pogoj izklop:"
        '
        'LblProcent1
        '
        Me.LblProcent1.Location = New System.Drawing.Point(175, 90)
        Me.LblProcent1.Name = "LblProcent1"
        Me.LblProcent1.Size = New System.Drawing.Size(69, 13)
        Me.LblProcent1.TabIndex = 8
        Me.LblProcent1.Text = "100"
        Me.LblProcent1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(250, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "%"
        '
        'lblUnit1
        '
        Me.lblUnit1.AutoSize = True
        Me.lblUnit1.Location = New System.Drawing.Point(250, 68)
        Me.lblUnit1.Name = "lblUnit1"
        Me.lblUnit1.Size = New System.Drawing.Size(17, 13)
        Me.lblUnit1.TabIndex = 8
        Me.lblUnit1.Text = "*?"
        '
        'LblProcent2
        '
        Me.LblProcent2.Location = New System.Drawing.Point(175, 134)
        Me.LblProcent2.Name = "LblProcent2"
        Me.LblProcent2.Size = New System.Drawing.Size(69, 13)
        Me.LblProcent2.TabIndex = 8
        Me.LblProcent2.Text = "100"
        Me.LblProcent2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(250, 134)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "%"
        '
        'lblUnit2
        '
        Me.lblUnit2.AutoSize = True
        Me.lblUnit2.Location = New System.Drawing.Point(250, 114)
        Me.lblUnit2.Name = "lblUnit2"
        Me.lblUnit2.Size = New System.Drawing.Size(17, 13)
        Me.lblUnit2.TabIndex = 8
        Me.lblUnit2.Text = "*?"
        '
        'txtMeja1
        '
        Me.txtMeja1.Location = New System.Drawing.Point(175, 65)
        Me.txtMeja1.Name = "txtMeja1"
        Me.txtMeja1.Size = New System.Drawing.Size(69, 20)
        Me.txtMeja1.TabIndex = 4
        Me.txtMeja1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMeja2
        '
        Me.txtMeja2.Location = New System.Drawing.Point(175, 111)
        Me.txtMeja2.Name = "txtMeja2"
        Me.txtMeja2.Size = New System.Drawing.Size(69, 20)
        Me.txtMeja2.TabIndex = 6
        Me.txtMeja2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdParameter
        '
        Me.cmdParameter.BackColor = System.Drawing.SystemColors.Window
        Me.cmdParameter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdParameter.ImageKey = "Arrow_Down"
        Me.cmdParameter.ImageList = Me.imgControl
        Me.cmdParameter.Location = New System.Drawing.Point(97, 21)
        Me.cmdParameter.Name = "cmdParameter"
        Me.cmdParameter.Size = New System.Drawing.Size(210, 24)
        Me.cmdParameter.TabIndex = 2
        Me.cmdParameter.TabStop = False
        Me.cmdParameter.Text = "*-"
        Me.cmdParameter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdParameter.UseVisualStyleBackColor = False
        '
        'imgControl
        '
        Me.imgControl.ImageStream = CType(resources.GetObject("imgControl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgControl.TransparentColor = System.Drawing.Color.Magenta
        Me.imgControl.Images.SetKeyName(0, "Arrow_Down")
        Me.imgControl.Images.SetKeyName(1, "Close")
        '
        'PopupMnu
        '
        Me.PopupMnu.BackColor = System.Drawing.SystemColors.Window
        Me.PopupMnu.Name = "PopupMnu"
        Me.PopupMnu.ShowItemToolTips = False
        Me.PopupMnu.Size = New System.Drawing.Size(61, 4)
        '
        'cmdEqual1
        '
        Me.cmdEqual1.Location = New System.Drawing.Point(144, 64)
        Me.cmdEqual1.Name = "cmdEqual1"
        Me.cmdEqual1.Size = New System.Drawing.Size(25, 22)
        Me.cmdEqual1.TabIndex = 9
        Me.cmdEqual1.TabStop = False
        Me.cmdEqual1.Text = ">"
        Me.cmdEqual1.UseVisualStyleBackColor = True
        '
        'cmdEqual2
        '
        Me.cmdEqual2.Enabled = False
        Me.cmdEqual2.Location = New System.Drawing.Point(144, 110)
        Me.cmdEqual2.Name = "cmdEqual2"
        Me.cmdEqual2.Size = New System.Drawing.Size(25, 22)
        Me.cmdEqual2.TabIndex = 10
        Me.cmdEqual2.TabStop = False
        Me.cmdEqual2.Text = "<"
        Me.cmdEqual2.UseVisualStyleBackColor = True
        '
        'EditAlarmsMIQ
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(319, 202)
        Me.Controls.Add(Me.cmdEqual2)
        Me.Controls.Add(Me.cmdEqual1)
        Me.Controls.Add(Me.cmdParameter)
        Me.Controls.Add(Me.txtMeja2)
        Me.Controls.Add(Me.txtMeja1)
        Me.Controls.Add(Me.lblUnit2)
        Me.Controls.Add(Me.lblUnit1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblProcent2)
        Me.Controls.Add(Me.LblProcent1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditAlarmsMIQ"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*AlarmsMIQ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblProcent1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblUnit1 As System.Windows.Forms.Label
    Friend WithEvents LblProcent2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2 As System.Windows.Forms.Label
    Friend WithEvents txtMeja1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMeja2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdParameter As System.Windows.Forms.Button
    Friend WithEvents imgControl As System.Windows.Forms.ImageList
    Friend WithEvents PopupMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdEqual1 As System.Windows.Forms.Button
    Friend WithEvents cmdEqual2 As System.Windows.Forms.Button

End Class
