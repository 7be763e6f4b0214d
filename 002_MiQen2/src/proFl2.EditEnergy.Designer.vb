<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditEnergy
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.chkAbsolute = New System.Windows.Forms.CheckBox()
        Me.chkInvert = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbMoc = New System.Windows.Forms.ComboBox()
        Me.lblQ4 = New System.Windows.Forms.Label()
        Me.lblQ3 = New System.Windows.Forms.Label()
        Me.lblQ2 = New System.Windows.Forms.Label()
        Me.lblQ1 = New System.Windows.Forms.Label()
        Me.lblQ23 = New System.Windows.Forms.Label()
        Me.lblQ14 = New System.Windows.Forms.Label()
        Me.lblQ34 = New System.Windows.Forms.Label()
        Me.lblQ12 = New System.Windows.Forms.Label()
        Me.chkQ4 = New System.Windows.Forms.CheckBox()
        Me.chkQ3 = New System.Windows.Forms.CheckBox()
        Me.chkQ1 = New System.Windows.Forms.CheckBox()
        Me.chkQ2 = New System.Windows.Forms.CheckBox()
        Me.LabelX = New System.Windows.Forms.Label()
        Me.LabelY = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Cancel_Button.Location = New System.Drawing.Point(194, 264)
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
        Me.OK_Button.Location = New System.Drawing.Point(194, 235)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'chkAbsolute
        '
        Me.chkAbsolute.AutoSize = True
        Me.chkAbsolute.Location = New System.Drawing.Point(35, 235)
        Me.chkAbsolute.Name = "chkAbsolute"
        Me.chkAbsolute.Size = New System.Drawing.Size(121, 17)
        Me.chkAbsolute.TabIndex = 7
        Me.chkAbsolute.Tag = "Res50_Energy_Abs"
        Me.chkAbsolute.Text = "*Absolutna vrednost"
        Me.chkAbsolute.UseVisualStyleBackColor = True
        '
        'chkInvert
        '
        Me.chkInvert.AutoSize = True
        Me.chkInvert.Location = New System.Drawing.Point(35, 258)
        Me.chkInvert.Name = "chkInvert"
        Me.chkInvert.Size = New System.Drawing.Size(102, 17)
        Me.chkInvert.TabIndex = 8
        Me.chkInvert.Tag = "Res50_Energy_Inv"
        Me.chkInvert.Text = "*Obrni predznak"
        Me.chkInvert.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Tag = "Res50_MemoryRecord_Param"
        Me.Label1.Text = "Veličina:"
        '
        'cmbMoc
        '
        Me.cmbMoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMoc.FormattingEnabled = True
        Me.cmbMoc.Location = New System.Drawing.Point(110, 20)
        Me.cmbMoc.Name = "cmbMoc"
        Me.cmbMoc.Size = New System.Drawing.Size(159, 21)
        Me.cmbMoc.TabIndex = 2
        '
        'lblQ4
        '
        Me.lblQ4.AutoSize = True
        Me.lblQ4.BackColor = System.Drawing.SystemColors.Window
        Me.lblQ4.Location = New System.Drawing.Point(147, 139)
        Me.lblQ4.Name = "lblQ4"
        Me.lblQ4.Size = New System.Drawing.Size(13, 13)
        Me.lblQ4.TabIndex = 21
        Me.lblQ4.Text = "4"
        '
        'lblQ3
        '
        Me.lblQ3.AutoSize = True
        Me.lblQ3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblQ3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblQ3.Location = New System.Drawing.Point(128, 138)
        Me.lblQ3.Name = "lblQ3"
        Me.lblQ3.Size = New System.Drawing.Size(13, 13)
        Me.lblQ3.TabIndex = 22
        Me.lblQ3.Text = "3"
        '
        'lblQ2
        '
        Me.lblQ2.AutoSize = True
        Me.lblQ2.BackColor = System.Drawing.SystemColors.Window
        Me.lblQ2.Location = New System.Drawing.Point(128, 119)
        Me.lblQ2.Name = "lblQ2"
        Me.lblQ2.Size = New System.Drawing.Size(13, 13)
        Me.lblQ2.TabIndex = 19
        Me.lblQ2.Text = "2"
        '
        'lblQ1
        '
        Me.lblQ1.AutoSize = True
        Me.lblQ1.BackColor = System.Drawing.SystemColors.Window
        Me.lblQ1.Location = New System.Drawing.Point(147, 119)
        Me.lblQ1.Name = "lblQ1"
        Me.lblQ1.Size = New System.Drawing.Size(13, 13)
        Me.lblQ1.TabIndex = 20
        Me.lblQ1.Text = "1"
        '
        'lblQ23
        '
        Me.lblQ23.Location = New System.Drawing.Point(12, 128)
        Me.lblQ23.Name = "lblQ23"
        Me.lblQ23.Size = New System.Drawing.Size(19, 14)
        Me.lblQ23.TabIndex = 17
        Me.lblQ23.Tag = "Res50_Energy_P"
        Me.lblQ23.Text = "*P"
        Me.lblQ23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblQ14
        '
        Me.lblQ14.Location = New System.Drawing.Point(257, 128)
        Me.lblQ14.Name = "lblQ14"
        Me.lblQ14.Size = New System.Drawing.Size(29, 14)
        Me.lblQ14.TabIndex = 18
        Me.lblQ14.Tag = "Res50_Energy_P"
        Me.lblQ14.Text = "*P"
        Me.lblQ14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQ34
        '
        Me.lblQ34.Location = New System.Drawing.Point(121, 205)
        Me.lblQ34.Name = "lblQ34"
        Me.lblQ34.Size = New System.Drawing.Size(48, 14)
        Me.lblQ34.TabIndex = 15
        Me.lblQ34.Tag = "Res50_Energy_Q"
        Me.lblQ34.Text = "*Q"
        Me.lblQ34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblQ12
        '
        Me.lblQ12.Location = New System.Drawing.Point(121, 52)
        Me.lblQ12.Name = "lblQ12"
        Me.lblQ12.Size = New System.Drawing.Size(48, 14)
        Me.lblQ12.TabIndex = 16
        Me.lblQ12.Tag = "Res50_Energy_Q"
        Me.lblQ12.Text = "*Q"
        Me.lblQ12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkQ4
        '
        Me.chkQ4.BackColor = System.Drawing.SystemColors.Window
        Me.chkQ4.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQ4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkQ4.Location = New System.Drawing.Point(147, 138)
        Me.chkQ4.Name = "chkQ4"
        Me.chkQ4.Size = New System.Drawing.Size(104, 63)
        Me.chkQ4.TabIndex = 10
        Me.chkQ4.Tag = "Res50_Energy_Cap"
        Me.chkQ4.Text = "*Kapacitivno"
        Me.chkQ4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkQ4.UseVisualStyleBackColor = False
        '
        'chkQ3
        '
        Me.chkQ3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.chkQ3.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQ3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkQ3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkQ3.Location = New System.Drawing.Point(37, 138)
        Me.chkQ3.Name = "chkQ3"
        Me.chkQ3.Size = New System.Drawing.Size(104, 63)
        Me.chkQ3.TabIndex = 9
        Me.chkQ3.Tag = "Res50_Energy_Cap"
        Me.chkQ3.Text = "*Kapacitivno"
        Me.chkQ3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkQ3.UseVisualStyleBackColor = False
        '
        'chkQ1
        '
        Me.chkQ1.BackColor = System.Drawing.SystemColors.Window
        Me.chkQ1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQ1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkQ1.Location = New System.Drawing.Point(147, 69)
        Me.chkQ1.Name = "chkQ1"
        Me.chkQ1.Size = New System.Drawing.Size(104, 63)
        Me.chkQ1.TabIndex = 7
        Me.chkQ1.Tag = "Res50_Energy_Ind"
        Me.chkQ1.Text = "*Induktivno"
        Me.chkQ1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkQ1.UseVisualStyleBackColor = False
        '
        'chkQ2
        '
        Me.chkQ2.BackColor = System.Drawing.SystemColors.Window
        Me.chkQ2.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQ2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkQ2.Location = New System.Drawing.Point(37, 69)
        Me.chkQ2.Name = "chkQ2"
        Me.chkQ2.Size = New System.Drawing.Size(104, 63)
        Me.chkQ2.TabIndex = 8
        Me.chkQ2.Tag = "Res50_Energy_Ind"
        Me.chkQ2.Text = "*Induktivno"
        Me.chkQ2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkQ2.UseVisualStyleBackColor = False
        '
        'LabelX
        '
        Me.LabelX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelX.Location = New System.Drawing.Point(35, 135)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(218, 1)
        Me.LabelX.TabIndex = 23
        '
        'LabelY
        '
        Me.LabelY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelY.Location = New System.Drawing.Point(144, 69)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(1, 135)
        Me.LabelY.TabIndex = 24
        '
        'EditEnergy
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(285, 302)
        Me.Controls.Add(Me.LabelY)
        Me.Controls.Add(Me.LabelX)
        Me.Controls.Add(Me.lblQ4)
        Me.Controls.Add(Me.lblQ3)
        Me.Controls.Add(Me.lblQ2)
        Me.Controls.Add(Me.lblQ1)
        Me.Controls.Add(Me.lblQ34)
        Me.Controls.Add(Me.lblQ12)
        Me.Controls.Add(Me.lblQ14)
        Me.Controls.Add(Me.lblQ23)
        Me.Controls.Add(Me.chkQ4)
        Me.Controls.Add(Me.chkQ3)
        Me.Controls.Add(Me.chkQ1)
        Me.Controls.Add(Me.chkQ2)
        Me.Controls.Add(Me.cmbMoc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkInvert)
        Me.Controls.Add(Me.chkAbsolute)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditEnergy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*Energy"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents chkAbsolute As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbMoc As System.Windows.Forms.ComboBox
    Friend WithEvents lblQ4 As System.Windows.Forms.Label
    Friend WithEvents lblQ3 As System.Windows.Forms.Label
    Friend WithEvents lblQ2 As System.Windows.Forms.Label
    Friend WithEvents lblQ1 As System.Windows.Forms.Label
    Friend WithEvents lblQ23 As System.Windows.Forms.Label
    Friend WithEvents lblQ14 As System.Windows.Forms.Label
    Friend WithEvents lblQ34 As System.Windows.Forms.Label
    Friend WithEvents lblQ12 As System.Windows.Forms.Label
    Friend WithEvents chkQ4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkQ3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkQ1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkQ2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents LabelY As System.Windows.Forms.Label

End Class
