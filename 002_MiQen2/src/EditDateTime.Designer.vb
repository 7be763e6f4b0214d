<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditDateTime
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
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.OptionPC = New System.Windows.Forms.RadioButton
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Date1 = New System.Windows.Forms.DateTimePicker
        Me.Time1 = New System.Windows.Forms.DateTimePicker
        Me.lblTime = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(156, 124)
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
        Me.OK_Button.Location = New System.Drawing.Point(75, 124)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(22, 17)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(96, 17)
        Me.Option1.TabIndex = 2
        Me.Option1.TabStop = True
        Me.Option1.Tag = "Res50_DateTime_NotSet"
        Me.Option1.Text = "*Ni nastavljeno"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'OptionPC
        '
        Me.OptionPC.AutoSize = True
        Me.OptionPC.Location = New System.Drawing.Point(22, 90)
        Me.OptionPC.Name = "OptionPC"
        Me.OptionPC.Size = New System.Drawing.Size(187, 17)
        Me.OptionPC.TabIndex = 3
        Me.OptionPC.TabStop = True
        Me.OptionPC.Tag = "Res50_DateTime_UsePC"
        Me.OptionPC.Text = "*Uporabi datum in čas računalnika"
        Me.OptionPC.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(22, 40)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(52, 17)
        Me.Option2.TabIndex = 4
        Me.Option2.TabStop = True
        Me.Option2.Tag = "Res12_Time_60"
        Me.Option2.Text = "*Date"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Date1
        '
        Me.Date1.CustomFormat = ""
        Me.Date1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Date1.Location = New System.Drawing.Point(121, 38)
        Me.Date1.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.Date1.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.Date1.Name = "Date1"
        Me.Date1.Size = New System.Drawing.Size(110, 20)
        Me.Date1.TabIndex = 5
        '
        'Time1
        '
        Me.Time1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Time1.Location = New System.Drawing.Point(121, 64)
        Me.Time1.Name = "Time1"
        Me.Time1.ShowUpDown = True
        Me.Time1.Size = New System.Drawing.Size(88, 20)
        Me.Time1.TabIndex = 6
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(38, 68)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(77, 13)
        Me.lblTime.TabIndex = 7
        Me.lblTime.Tag = "Res12_Time_61"
        Me.lblTime.Text = "*Time"
        '
        'EditDateTime
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(245, 158)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.Time1)
        Me.Controls.Add(Me.Date1)
        Me.Controls.Add(Me.Option2)
        Me.Controls.Add(Me.OptionPC)
        Me.Controls.Add(Me.Option1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditDateTime"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*Date & Time"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionPC As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Time1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTime As System.Windows.Forms.Label
End Class
