<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAlarms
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditAlarms))
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdParameter = New System.Windows.Forms.Button
        Me.imgControl = New System.Windows.Forms.ImageList(Me.components)
        Me.PopupMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkRelay = New System.Windows.Forms.CheckBox
        Me.chkBeep = New System.Windows.Forms.CheckBox
        Me.chkEnabled = New System.Windows.Forms.CheckBox
        Me.lblParam = New System.Windows.Forms.Label
        Me.cmdEqual = New System.Windows.Forms.Button
        Me.txtMeja = New System.Windows.Forms.TextBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.lblProc = New System.Windows.Forms.Label
        Me.LblProcent = New System.Windows.Forms.Label
        Me.cmdStatus = New System.Windows.Forms.Button
        Me.cmdFunction = New System.Windows.Forms.Button
        Me.cmdCapInd = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(285, 219)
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
        Me.OK_Button.Location = New System.Drawing.Point(204, 219)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 22)
        Me.Label2.TabIndex = 20
        Me.Label2.Tag = "Res50_MemoryRecord_Func"
        Me.Label2.Text = "*Vrednost:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Tag = "Res50_MemoryRecord_Param"
        Me.Label1.Text = "*Veličina:"
        '
        'cmdParameter
        '
        Me.cmdParameter.BackColor = System.Drawing.SystemColors.Window
        Me.cmdParameter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdParameter.ImageKey = "Arrow_Down"
        Me.cmdParameter.ImageList = Me.imgControl
        Me.cmdParameter.Location = New System.Drawing.Point(119, 20)
        Me.cmdParameter.Name = "cmdParameter"
        Me.cmdParameter.Size = New System.Drawing.Size(241, 24)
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
        Me.imgControl.Images.SetKeyName(2, "Arrow_UpDown")
        '
        'PopupMnu
        '
        Me.PopupMnu.BackColor = System.Drawing.SystemColors.Window
        Me.PopupMnu.Name = "PopupMnu"
        Me.PopupMnu.ShowItemToolTips = False
        Me.PopupMnu.Size = New System.Drawing.Size(61, 4)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Tag = "Res50_Alarm_Condition"
        Me.Label3.Text = "*Pogoj:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 164)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 22)
        Me.Label4.TabIndex = 20
        Me.Label4.Tag = "Res50_Alarm_Action"
        Me.Label4.Text = "*Akcija:"
        '
        'chkRelay
        '
        Me.chkRelay.AutoSize = True
        Me.chkRelay.Location = New System.Drawing.Point(119, 163)
        Me.chkRelay.Name = "chkRelay"
        Me.chkRelay.Size = New System.Drawing.Size(122, 17)
        Me.chkRelay.TabIndex = 9
        Me.chkRelay.Tag = "Res50_Alarm_Relay"
        Me.chkRelay.Text = "*Vklopi relejski izhod"
        Me.chkRelay.UseVisualStyleBackColor = True
        '
        'chkBeep
        '
        Me.chkBeep.AutoSize = True
        Me.chkBeep.Location = New System.Drawing.Point(118, 186)
        Me.chkBeep.Name = "chkBeep"
        Me.chkBeep.Size = New System.Drawing.Size(123, 17)
        Me.chkBeep.TabIndex = 10
        Me.chkBeep.Tag = "Res50_Alarm_Beep"
        Me.chkBeep.Text = "*Vklopi zvočni signal"
        Me.chkBeep.UseVisualStyleBackColor = True
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(119, 126)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(109, 17)
        Me.chkEnabled.TabIndex = 8
        Me.chkEnabled.Tag = "Res50_Alarm_Enabled"
        Me.chkEnabled.Text = "*Alarm omogočen"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'lblParam
        '
        Me.lblParam.AutoSize = True
        Me.lblParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblParam.Location = New System.Drawing.Point(119, 87)
        Me.lblParam.Name = "lblParam"
        Me.lblParam.Size = New System.Drawing.Size(48, 13)
        Me.lblParam.TabIndex = 22
        Me.lblParam.Text = "*Veličina"
        '
        'cmdEqual
        '
        Me.cmdEqual.Location = New System.Drawing.Point(207, 82)
        Me.cmdEqual.Name = "cmdEqual"
        Me.cmdEqual.Size = New System.Drawing.Size(25, 22)
        Me.cmdEqual.TabIndex = 4
        Me.cmdEqual.TabStop = False
        Me.cmdEqual.Text = ">"
        Me.cmdEqual.UseVisualStyleBackColor = True
        '
        'txtMeja
        '
        Me.txtMeja.Location = New System.Drawing.Point(238, 83)
        Me.txtMeja.Name = "txtMeja"
        Me.txtMeja.Size = New System.Drawing.Size(69, 20)
        Me.txtMeja.TabIndex = 5
        Me.txtMeja.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(311, 87)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(17, 13)
        Me.lblUnit.TabIndex = 27
        Me.lblUnit.Text = "*?"
        '
        'lblProc
        '
        Me.lblProc.AutoSize = True
        Me.lblProc.Location = New System.Drawing.Point(292, 110)
        Me.lblProc.Name = "lblProc"
        Me.lblProc.Size = New System.Drawing.Size(15, 13)
        Me.lblProc.TabIndex = 26
        Me.lblProc.Text = "%"
        '
        'LblProcent
        '
        Me.LblProcent.Location = New System.Drawing.Point(223, 110)
        Me.LblProcent.Name = "LblProcent"
        Me.LblProcent.Size = New System.Drawing.Size(69, 13)
        Me.LblProcent.TabIndex = 25
        Me.LblProcent.Text = "100"
        Me.LblProcent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdStatus
        '
        Me.cmdStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdStatus.ImageKey = "Arrow_UpDown"
        Me.cmdStatus.ImageList = Me.imgControl
        Me.cmdStatus.Location = New System.Drawing.Point(238, 82)
        Me.cmdStatus.Name = "cmdStatus"
        Me.cmdStatus.Size = New System.Drawing.Size(69, 22)
        Me.cmdStatus.TabIndex = 6
        Me.cmdStatus.TabStop = False
        Me.cmdStatus.Text = "*Visok"
        Me.cmdStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdStatus.UseVisualStyleBackColor = True
        Me.cmdStatus.Visible = False
        '
        'cmdFunction
        '
        Me.cmdFunction.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdFunction.ImageKey = "Arrow_UpDown"
        Me.cmdFunction.ImageList = Me.imgControl
        Me.cmdFunction.Location = New System.Drawing.Point(119, 50)
        Me.cmdFunction.Name = "cmdFunction"
        Me.cmdFunction.Size = New System.Drawing.Size(241, 24)
        Me.cmdFunction.TabIndex = 3
        Me.cmdFunction.TabStop = False
        Me.cmdFunction.Text = "*-"
        Me.cmdFunction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunction.UseVisualStyleBackColor = True
        '
        'cmdCapInd
        '
        Me.cmdCapInd.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCapInd.ImageKey = "Arrow_UpDown"
        Me.cmdCapInd.ImageList = Me.imgControl
        Me.cmdCapInd.Location = New System.Drawing.Point(313, 82)
        Me.cmdCapInd.Name = "cmdCapInd"
        Me.cmdCapInd.Size = New System.Drawing.Size(47, 22)
        Me.cmdCapInd.TabIndex = 7
        Me.cmdCapInd.Text = "*Cap"
        Me.cmdCapInd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCapInd.UseVisualStyleBackColor = True
        Me.cmdCapInd.Visible = False
        '
        'EditAlarms
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(375, 254)
        Me.Controls.Add(Me.cmdFunction)
        Me.Controls.Add(Me.cmdCapInd)
        Me.Controls.Add(Me.lblParam)
        Me.Controls.Add(Me.cmdStatus)
        Me.Controls.Add(Me.txtMeja)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.lblProc)
        Me.Controls.Add(Me.LblProcent)
        Me.Controls.Add(Me.cmdEqual)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.chkBeep)
        Me.Controls.Add(Me.chkRelay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdParameter)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditAlarms"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*Alarms"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdParameter As System.Windows.Forms.Button
    Friend WithEvents imgControl As System.Windows.Forms.ImageList
    Friend WithEvents PopupMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkRelay As System.Windows.Forms.CheckBox
    Friend WithEvents chkBeep As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblParam As System.Windows.Forms.Label
    Friend WithEvents cmdEqual As System.Windows.Forms.Button
    Friend WithEvents txtMeja As System.Windows.Forms.TextBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblProc As System.Windows.Forms.Label
    Friend WithEvents LblProcent As System.Windows.Forms.Label
    Friend WithEvents cmdStatus As System.Windows.Forms.Button
    Friend WithEvents cmdFunction As System.Windows.Forms.Button
    Friend WithEvents cmdCapInd As System.Windows.Forms.Button

End Class
