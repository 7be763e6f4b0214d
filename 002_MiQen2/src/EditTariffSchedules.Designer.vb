<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditTariffSchedules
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
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.chkRule1 = New System.Windows.Forms.CheckBox
        Me.chkRule2 = New System.Windows.Forms.CheckBox
        Me.chkRule3 = New System.Windows.Forms.CheckBox
        Me.chkRule4 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbTariff1 = New System.Windows.Forms.ComboBox
        Me.cmbTariff2 = New System.Windows.Forms.ComboBox
        Me.cmbTariff3 = New System.Windows.Forms.ComboBox
        Me.cmbTariff4 = New System.Windows.Forms.ComboBox
        Me.Time1 = New System.Windows.Forms.DateTimePicker
        Me.Time2 = New System.Windows.Forms.DateTimePicker
        Me.Time3 = New System.Windows.Forms.DateTimePicker
        Me.Time4 = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(221, 164)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(140, 164)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'chkRule1
        '
        Me.chkRule1.Location = New System.Drawing.Point(21, 40)
        Me.chkRule1.Name = "chkRule1"
        Me.chkRule1.Size = New System.Drawing.Size(109, 17)
        Me.chkRule1.TabIndex = 4
        Me.chkRule1.Tag = "Res50_TC_Schedules_Rule1"
        Me.chkRule1.Text = "*Pravilo 1:"
        Me.chkRule1.UseVisualStyleBackColor = True
        '
        'chkRule2
        '
        Me.chkRule2.Location = New System.Drawing.Point(21, 69)
        Me.chkRule2.Name = "chkRule2"
        Me.chkRule2.Size = New System.Drawing.Size(109, 17)
        Me.chkRule2.TabIndex = 4
        Me.chkRule2.Tag = "Res50_TC_Schedules_Rule2"
        Me.chkRule2.Text = "*Pravilo 2:"
        Me.chkRule2.UseVisualStyleBackColor = True
        '
        'chkRule3
        '
        Me.chkRule3.Location = New System.Drawing.Point(21, 96)
        Me.chkRule3.Name = "chkRule3"
        Me.chkRule3.Size = New System.Drawing.Size(109, 17)
        Me.chkRule3.TabIndex = 4
        Me.chkRule3.Tag = "Res50_TC_Schedules_Rule3"
        Me.chkRule3.Text = "*Pravilo 3:"
        Me.chkRule3.UseVisualStyleBackColor = True
        '
        'chkRule4
        '
        Me.chkRule4.Location = New System.Drawing.Point(21, 123)
        Me.chkRule4.Name = "chkRule4"
        Me.chkRule4.Size = New System.Drawing.Size(109, 17)
        Me.chkRule4.TabIndex = 4
        Me.chkRule4.Tag = "Res50_TC_Schedules_Rule4"
        Me.chkRule4.Text = "*Pravilo 4:"
        Me.chkRule4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(133, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Tag = "Res50_TC_Schedules_Time"
        Me.Label1.Text = "*Ob času:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(207, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Tag = "Res50_TC_Schedules_Tariff"
        Me.Label2.Text = "*Vključi tarifo:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTariff1
        '
        Me.cmbTariff1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTariff1.Enabled = False
        Me.cmbTariff1.FormattingEnabled = True
        Me.cmbTariff1.Location = New System.Drawing.Point(210, 40)
        Me.cmbTariff1.Name = "cmbTariff1"
        Me.cmbTariff1.Size = New System.Drawing.Size(86, 21)
        Me.cmbTariff1.TabIndex = 6
        '
        'cmbTariff2
        '
        Me.cmbTariff2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTariff2.Enabled = False
        Me.cmbTariff2.FormattingEnabled = True
        Me.cmbTariff2.Location = New System.Drawing.Point(210, 67)
        Me.cmbTariff2.Name = "cmbTariff2"
        Me.cmbTariff2.Size = New System.Drawing.Size(86, 21)
        Me.cmbTariff2.TabIndex = 6
        '
        'cmbTariff3
        '
        Me.cmbTariff3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTariff3.Enabled = False
        Me.cmbTariff3.FormattingEnabled = True
        Me.cmbTariff3.Location = New System.Drawing.Point(210, 94)
        Me.cmbTariff3.Name = "cmbTariff3"
        Me.cmbTariff3.Size = New System.Drawing.Size(86, 21)
        Me.cmbTariff3.TabIndex = 6
        '
        'cmbTariff4
        '
        Me.cmbTariff4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTariff4.Enabled = False
        Me.cmbTariff4.FormattingEnabled = True
        Me.cmbTariff4.Location = New System.Drawing.Point(210, 121)
        Me.cmbTariff4.Name = "cmbTariff4"
        Me.cmbTariff4.Size = New System.Drawing.Size(86, 21)
        Me.cmbTariff4.TabIndex = 6
        '
        'Time1
        '
        Me.Time1.CustomFormat = "HH:mm"
        Me.Time1.Enabled = False
        Me.Time1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time1.Location = New System.Drawing.Point(136, 39)
        Me.Time1.Name = "Time1"
        Me.Time1.ShowUpDown = True
        Me.Time1.Size = New System.Drawing.Size(59, 20)
        Me.Time1.TabIndex = 7
        '
        'Time2
        '
        Me.Time2.CustomFormat = "HH:mm"
        Me.Time2.Enabled = False
        Me.Time2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time2.Location = New System.Drawing.Point(136, 66)
        Me.Time2.Name = "Time2"
        Me.Time2.ShowUpDown = True
        Me.Time2.Size = New System.Drawing.Size(59, 20)
        Me.Time2.TabIndex = 7
        '
        'Time3
        '
        Me.Time3.CustomFormat = "HH:mm"
        Me.Time3.Enabled = False
        Me.Time3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time3.Location = New System.Drawing.Point(136, 93)
        Me.Time3.Name = "Time3"
        Me.Time3.ShowUpDown = True
        Me.Time3.Size = New System.Drawing.Size(59, 20)
        Me.Time3.TabIndex = 7
        '
        'Time4
        '
        Me.Time4.CustomFormat = "HH:mm"
        Me.Time4.Enabled = False
        Me.Time4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time4.Location = New System.Drawing.Point(136, 120)
        Me.Time4.Name = "Time4"
        Me.Time4.ShowUpDown = True
        Me.Time4.Size = New System.Drawing.Size(59, 20)
        Me.Time4.TabIndex = 7
        '
        'EditTariffSchedules
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(315, 203)
        Me.Controls.Add(Me.Time4)
        Me.Controls.Add(Me.Time3)
        Me.Controls.Add(Me.Time2)
        Me.Controls.Add(Me.Time1)
        Me.Controls.Add(Me.cmbTariff4)
        Me.Controls.Add(Me.cmbTariff3)
        Me.Controls.Add(Me.cmbTariff2)
        Me.Controls.Add(Me.cmbTariff1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkRule4)
        Me.Controls.Add(Me.chkRule3)
        Me.Controls.Add(Me.chkRule2)
        Me.Controls.Add(Me.chkRule1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditTariffSchedules"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*TariffSchedules"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents chkRule1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRule2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRule3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRule4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTariff1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTariff2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTariff3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTariff4 As System.Windows.Forms.ComboBox
    Friend WithEvents Time1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Time2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Time3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Time4 As System.Windows.Forms.DateTimePicker

End Class
