<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMyNewDevice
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
    Me.Label1 = New System.Windows.Forms.Label()
    Me.txtSerNo = New System.Windows.Forms.TextBox()
    Me.cmbType = New System.Windows.Forms.ComboBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.txtDescription = New System.Windows.Forms.TextBox()
    Me.txtLocation = New System.Windows.Forms.TextBox()
    Me.txtComm = New System.Windows.Forms.TextBox()
    Me.txtPath = New System.Windows.Forms.TextBox()
    Me.btnComm = New System.Windows.Forms.Button()
    Me.btnPath = New System.Windows.Forms.Button()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.cmbGroup = New System.Windows.Forms.ComboBox()
    Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.chkYearSubFolder = New System.Windows.Forms.CheckBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.txtPassword = New System.Windows.Forms.TextBox()
    Me.txtUsername = New System.Windows.Forms.TextBox()
    Me.txtFtpServer = New System.Windows.Forms.TextBox()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Cancel_Button
    '
    Me.Cancel_Button.CausesValidation = False
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(337, 379)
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
    Me.OK_Button.Location = New System.Drawing.Point(256, 379)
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
    Me.Label1.Location = New System.Drawing.Point(16, 25)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(78, 13)
    Me.Label1.TabIndex = 4
    Me.Label1.Tag = "Res13_frmDevices_04"
    Me.Label1.Text = "*Serial number:"
    '
    'txtSerNo
    '
    Me.txtSerNo.Location = New System.Drawing.Point(117, 22)
    Me.txtSerNo.MaxLength = 10
    Me.txtSerNo.Name = "txtSerNo"
    Me.txtSerNo.Size = New System.Drawing.Size(118, 20)
    Me.txtSerNo.TabIndex = 2
    '
    'cmbType
    '
    Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbType.FormattingEnabled = True
    Me.cmbType.Location = New System.Drawing.Point(117, 48)
    Me.cmbType.Name = "cmbType"
    Me.cmbType.Size = New System.Drawing.Size(118, 21)
    Me.cmbType.TabIndex = 3
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(16, 51)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(71, 13)
    Me.Label2.TabIndex = 4
    Me.Label2.Tag = "Res16_MyDev_Type"
    Me.Label2.Text = "*Device type:"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(16, 105)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(67, 13)
    Me.Label3.TabIndex = 4
    Me.Label3.Tag = "Res16_MyDev_Desc"
    Me.Label3.Text = "*Description:"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(16, 131)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(55, 13)
    Me.Label4.TabIndex = 4
    Me.Label4.Tag = "Res16_MyDev_Loc"
    Me.Label4.Text = "*Location:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(16, 158)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(86, 13)
    Me.Label5.TabIndex = 4
    Me.Label5.Tag = "Res16_MyDev_Comm"
    Me.Label5.Text = "*Communication:"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(16, 184)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(83, 13)
    Me.Label6.TabIndex = 4
    Me.Label6.Tag = "Res16_MyDev_Path"
    Me.Label6.Text = "*Data directory::"
    '
    'txtDescription
    '
    Me.txtDescription.Location = New System.Drawing.Point(117, 102)
    Me.txtDescription.MaxLength = 40
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(264, 20)
    Me.txtDescription.TabIndex = 5
    '
    'txtLocation
    '
    Me.txtLocation.Location = New System.Drawing.Point(117, 128)
    Me.txtLocation.MaxLength = 40
    Me.txtLocation.Name = "txtLocation"
    Me.txtLocation.Size = New System.Drawing.Size(264, 20)
    Me.txtLocation.TabIndex = 6
    '
    'txtComm
    '
    Me.txtComm.Location = New System.Drawing.Point(117, 154)
    Me.txtComm.Name = "txtComm"
    Me.txtComm.ReadOnly = True
    Me.txtComm.Size = New System.Drawing.Size(243, 20)
    Me.txtComm.TabIndex = 7
    '
    'txtPath
    '
    Me.txtPath.Location = New System.Drawing.Point(117, 180)
    Me.txtPath.Name = "txtPath"
    Me.txtPath.ReadOnly = True
    Me.txtPath.Size = New System.Drawing.Size(243, 20)
    Me.txtPath.TabIndex = 9
    '
    'btnComm
    '
    Me.btnComm.Location = New System.Drawing.Point(360, 154)
    Me.btnComm.Name = "btnComm"
    Me.btnComm.Size = New System.Drawing.Size(21, 21)
    Me.btnComm.TabIndex = 8
    Me.btnComm.Text = "..."
    Me.btnComm.UseVisualStyleBackColor = True
    '
    'btnPath
    '
    Me.btnPath.Location = New System.Drawing.Point(360, 180)
    Me.btnPath.Name = "btnPath"
    Me.btnPath.Size = New System.Drawing.Size(21, 21)
    Me.btnPath.TabIndex = 10
    Me.btnPath.Text = "..."
    Me.btnPath.UseVisualStyleBackColor = True
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(16, 78)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(78, 13)
    Me.Label7.TabIndex = 4
    Me.Label7.Tag = "Res16_MyDev_Group"
    Me.Label7.Text = "*Device group:"
    '
    'cmbGroup
    '
    Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbGroup.FormattingEnabled = True
    Me.cmbGroup.Location = New System.Drawing.Point(117, 75)
    Me.cmbGroup.Name = "cmbGroup"
    Me.cmbGroup.Size = New System.Drawing.Size(264, 21)
    Me.cmbGroup.TabIndex = 4
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.chkYearSubFolder)
    Me.GroupBox1.Controls.Add(Me.cmbGroup)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.btnPath)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.btnComm)
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.cmbType)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.txtDescription)
    Me.GroupBox1.Controls.Add(Me.Label5)
    Me.GroupBox1.Controls.Add(Me.txtLocation)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.txtComm)
    Me.GroupBox1.Controls.Add(Me.txtSerNo)
    Me.GroupBox1.Controls.Add(Me.txtPath)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(400, 236)
    Me.GroupBox1.TabIndex = 11
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Tag = "Res16_MyDev_Device"
    Me.GroupBox1.Text = "*Device"
    '
    'chkYearSubFolder
    '
    Me.chkYearSubFolder.AutoSize = True
    Me.chkYearSubFolder.Location = New System.Drawing.Point(117, 210)
    Me.chkYearSubFolder.Name = "chkYearSubFolder"
    Me.chkYearSubFolder.Size = New System.Drawing.Size(128, 17)
    Me.chkYearSubFolder.TabIndex = 11
    Me.chkYearSubFolder.Tag = "Res16_MyDev_YearSubFolder"
    Me.chkYearSubFolder.Text = "*Subdirectories [Year]"
    Me.chkYearSubFolder.UseVisualStyleBackColor = True
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.txtPassword)
    Me.GroupBox2.Controls.Add(Me.txtUsername)
    Me.GroupBox2.Controls.Add(Me.txtFtpServer)
    Me.GroupBox2.Controls.Add(Me.Label12)
    Me.GroupBox2.Controls.Add(Me.Label11)
    Me.GroupBox2.Controls.Add(Me.Label10)
    Me.GroupBox2.Enabled = False
    Me.GroupBox2.Location = New System.Drawing.Point(12, 254)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(400, 109)
    Me.GroupBox2.TabIndex = 12
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Tag = "Res16_MyDev_FtpAccess"
    Me.GroupBox2.Text = "*FTP Access"
    '
    'txtPassword
    '
    Me.txtPassword.Enabled = False
    Me.txtPassword.Location = New System.Drawing.Point(117, 74)
    Me.txtPassword.MaxLength = 20
    Me.txtPassword.Name = "txtPassword"
    Me.txtPassword.Size = New System.Drawing.Size(118, 20)
    Me.txtPassword.TabIndex = 12
    Me.txtPassword.UseSystemPasswordChar = True
    '
    'txtUsername
    '
    Me.txtUsername.Enabled = False
    Me.txtUsername.Location = New System.Drawing.Point(117, 48)
    Me.txtUsername.MaxLength = 20
    Me.txtUsername.Name = "txtUsername"
    Me.txtUsername.Size = New System.Drawing.Size(118, 20)
    Me.txtUsername.TabIndex = 12
    '
    'txtFtpServer
    '
    Me.txtFtpServer.Enabled = False
    Me.txtFtpServer.Location = New System.Drawing.Point(117, 22)
    Me.txtFtpServer.MaxLength = 100
    Me.txtFtpServer.Name = "txtFtpServer"
    Me.txtFtpServer.Size = New System.Drawing.Size(264, 20)
    Me.txtFtpServer.TabIndex = 11
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Enabled = False
    Me.Label12.Location = New System.Drawing.Point(16, 77)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(60, 13)
    Me.Label12.TabIndex = 4
    Me.Label12.Tag = "Res16_MyDev_FtpPassword"
    Me.Label12.Text = "*Password:"
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Enabled = False
    Me.Label11.Location = New System.Drawing.Point(16, 51)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(62, 13)
    Me.Label11.TabIndex = 4
    Me.Label11.Tag = "Res16_MyDev_FtpUsername"
    Me.Label11.Text = "*Username:"
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Enabled = False
    Me.Label10.Location = New System.Drawing.Point(16, 25)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(68, 13)
    Me.Label10.TabIndex = 4
    Me.Label10.Tag = "Res16_MyDev_FtpServer"
    Me.Label10.Text = "*FTP Server:"
    '
    'frmMyNewDevice
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.ControlLight
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(426, 414)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Cancel_Button)
    Me.Controls.Add(Me.OK_Button)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmMyNewDevice"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Tag = "Res16_MyDev_Properties"
    Me.Text = "*Device properties"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents OK_Button As System.Windows.Forms.Button
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtSerNo As System.Windows.Forms.TextBox
  Friend WithEvents cmbType As System.Windows.Forms.ComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtDescription As System.Windows.Forms.TextBox
  Friend WithEvents txtLocation As System.Windows.Forms.TextBox
  Friend WithEvents txtComm As System.Windows.Forms.TextBox
  Friend WithEvents txtPath As System.Windows.Forms.TextBox
  Friend WithEvents btnComm As System.Windows.Forms.Button
  Friend WithEvents btnPath As System.Windows.Forms.Button
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
  Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents txtPassword As System.Windows.Forms.TextBox
  Friend WithEvents txtUsername As System.Windows.Forms.TextBox
  Friend WithEvents txtFtpServer As System.Windows.Forms.TextBox
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents chkYearSubFolder As System.Windows.Forms.CheckBox

End Class
