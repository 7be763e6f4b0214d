<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKomunikacija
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
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Tab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbStop = New System.Windows.Forms.ComboBox()
        Me.cmbDataBits = New System.Windows.Forms.ComboBox()
        Me.cmbParnost = New System.Windows.Forms.ComboBox()
        Me.cmbHitrost = New System.Windows.Forms.ComboBox()
        Me.cmbVrataRS = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtDelay = New System.Windows.Forms.NumericUpDown()
        Me.cmbProtokol = New System.Windows.Forms.ComboBox()
        Me.txtIP_Port = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtIP_Address = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmdFindUSB = New System.Windows.Forms.Button()
        Me.cmbVrataUSB = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cmbVrataIR = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cmbNaprava = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbVrataLPR = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.cmbHitrostFLAG = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbVrataFLAG = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Tab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(276, 224)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "Prekliči"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(203, 224)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "V redu"
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.TabPage1)
        Me.Tab1.Controls.Add(Me.TabPage2)
        Me.Tab1.Controls.Add(Me.TabPage3)
        Me.Tab1.Controls.Add(Me.TabPage4)
        Me.Tab1.Controls.Add(Me.TabPage5)
        Me.Tab1.Controls.Add(Me.TabPage6)
        Me.Tab1.Location = New System.Drawing.Point(14, 12)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.SelectedIndex = 0
        Me.Tab1.Size = New System.Drawing.Size(333, 201)
        Me.Tab1.TabIndex = 4
        Me.Tab1.Tag = ""
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmbStop)
        Me.TabPage1.Controls.Add(Me.cmbDataBits)
        Me.TabPage1.Controls.Add(Me.cmbParnost)
        Me.TabPage1.Controls.Add(Me.cmbHitrost)
        Me.TabPage1.Controls.Add(Me.cmbVrataRS)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(325, 175)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "Res22_Frm_Comm_02"
        Me.TabPage1.Text = "Modbus"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmbStop
        '
        Me.cmbStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStop.FormattingEnabled = True
        Me.cmbStop.Location = New System.Drawing.Point(193, 134)
        Me.cmbStop.Name = "cmbStop"
        Me.cmbStop.Size = New System.Drawing.Size(109, 21)
        Me.cmbStop.TabIndex = 9
        '
        'cmbDataBits
        '
        Me.cmbDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBits.Enabled = False
        Me.cmbDataBits.FormattingEnabled = True
        Me.cmbDataBits.Location = New System.Drawing.Point(193, 107)
        Me.cmbDataBits.Name = "cmbDataBits"
        Me.cmbDataBits.Size = New System.Drawing.Size(109, 21)
        Me.cmbDataBits.TabIndex = 8
        '
        'cmbParnost
        '
        Me.cmbParnost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParnost.FormattingEnabled = True
        Me.cmbParnost.Location = New System.Drawing.Point(193, 80)
        Me.cmbParnost.Name = "cmbParnost"
        Me.cmbParnost.Size = New System.Drawing.Size(109, 21)
        Me.cmbParnost.TabIndex = 7
        '
        'cmbHitrost
        '
        Me.cmbHitrost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHitrost.FormattingEnabled = True
        Me.cmbHitrost.Location = New System.Drawing.Point(193, 53)
        Me.cmbHitrost.Name = "cmbHitrost"
        Me.cmbHitrost.Size = New System.Drawing.Size(109, 21)
        Me.cmbHitrost.TabIndex = 6
        '
        'cmbVrataRS
        '
        Me.cmbVrataRS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVrataRS.FormattingEnabled = True
        Me.cmbVrataRS.Location = New System.Drawing.Point(193, 26)
        Me.cmbVrataRS.Name = "cmbVrataRS"
        Me.cmbVrataRS.Size = New System.Drawing.Size(109, 21)
        Me.cmbVrataRS.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Tag = "Res22_Frm_Comm_14"
        Me.Label5.Text = "Zaključni biti:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Tag = "Res22_Frm_Comm_13"
        Me.Label4.Text = "Podatkovni biti:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Tag = "Res22_Frm_Comm_12"
        Me.Label3.Text = "Parnost:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Tag = "Res22_Frm_Comm_11"
        Me.Label2.Text = "Bitov na sekundo:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "Res22_Frm_Comm_10"
        Me.Label1.Text = "Komunikacijska vrata:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtDelay)
        Me.TabPage2.Controls.Add(Me.cmbProtokol)
        Me.TabPage2.Controls.Add(Me.txtIP_Port)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtIP_Address)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(325, 175)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "Res22_Frm_Comm_03"
        Me.TabPage2.Text = "Ethernet"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txtDelay
        '
        Me.txtDelay.Location = New System.Drawing.Point(237, 128)
        Me.txtDelay.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtDelay.Name = "txtDelay"
        Me.txtDelay.Size = New System.Drawing.Size(67, 20)
        Me.txtDelay.TabIndex = 7
        '
        'cmbProtokol
        '
        Me.cmbProtokol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProtokol.FormattingEnabled = True
        Me.cmbProtokol.Location = New System.Drawing.Point(158, 92)
        Me.cmbProtokol.Name = "cmbProtokol"
        Me.cmbProtokol.Size = New System.Drawing.Size(146, 21)
        Me.cmbProtokol.TabIndex = 6
        '
        'txtIP_Port
        '
        Me.txtIP_Port.Location = New System.Drawing.Point(158, 59)
        Me.txtIP_Port.Name = "txtIP_Port"
        Me.txtIP_Port.Size = New System.Drawing.Size(146, 20)
        Me.txtIP_Port.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 130)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(137, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Tag = "Res22_Frm_Comm_18"
        Me.Label9.Text = "Zakasnitev odgovora (sek):"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Tag = "Res22_Frm_Comm_17"
        Me.Label8.Text = "Protokol:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Tag = "Res22_Frm_Comm_16"
        Me.Label7.Text = "Lokalna vrata:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Tag = "Res22_Frm_Comm_15"
        Me.Label6.Text = "IP Naslov:"
        '
        'txtIP_Address
        '
        Me.txtIP_Address.Location = New System.Drawing.Point(158, 26)
        Me.txtIP_Address.Name = "txtIP_Address"
        Me.txtIP_Address.Size = New System.Drawing.Size(146, 20)
        Me.txtIP_Address.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmdFindUSB)
        Me.TabPage3.Controls.Add(Me.cmbVrataUSB)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(325, 175)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Tag = "Res22_Frm_Comm_04"
        Me.TabPage3.Text = "USB"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmdFindUSB
        '
        Me.cmdFindUSB.Location = New System.Drawing.Point(96, 107)
        Me.cmdFindUSB.Name = "cmdFindUSB"
        Me.cmdFindUSB.Size = New System.Drawing.Size(138, 24)
        Me.cmdFindUSB.TabIndex = 8
        Me.cmdFindUSB.Tag = "Res11_Button_30"
        Me.cmdFindUSB.Text = "Najdi USB"
        Me.cmdFindUSB.UseVisualStyleBackColor = True
        '
        'cmbVrataUSB
        '
        Me.cmbVrataUSB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVrataUSB.FormattingEnabled = True
        Me.cmbVrataUSB.Location = New System.Drawing.Point(180, 50)
        Me.cmbVrataUSB.Name = "cmbVrataUSB"
        Me.cmbVrataUSB.Size = New System.Drawing.Size(109, 21)
        Me.cmbVrataUSB.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Tag = "Res22_Frm_Comm_10"
        Me.Label10.Text = "Komunikacijska vrata:"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cmbVrataIR)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(325, 175)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Tag = "Res22_Frm_Comm_05"
        Me.TabPage4.Text = "IR"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cmbVrataIR
        '
        Me.cmbVrataIR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVrataIR.FormattingEnabled = True
        Me.cmbVrataIR.Location = New System.Drawing.Point(180, 50)
        Me.cmbVrataIR.Name = "cmbVrataIR"
        Me.cmbVrataIR.Size = New System.Drawing.Size(109, 21)
        Me.cmbVrataIR.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(23, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(111, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Tag = "Res22_Frm_Comm_10"
        Me.Label11.Text = "Komunikacijska vrata:"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cmbNaprava)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.cmbVrataLPR)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(325, 175)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Tag = "Res22_Frm_Comm_06"
        Me.TabPage5.Text = "LPR"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cmbNaprava
        '
        Me.cmbNaprava.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNaprava.FormattingEnabled = True
        Me.cmbNaprava.Location = New System.Drawing.Point(120, 85)
        Me.cmbNaprava.Name = "cmbNaprava"
        Me.cmbNaprava.Size = New System.Drawing.Size(169, 21)
        Me.cmbNaprava.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(51, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Tag = "Res22_Frm_Comm_19"
        Me.Label15.Text = "Naprava:"
        '
        'cmbVrataLPR
        '
        Me.cmbVrataLPR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVrataLPR.FormattingEnabled = True
        Me.cmbVrataLPR.Location = New System.Drawing.Point(180, 50)
        Me.cmbVrataLPR.Name = "cmbVrataLPR"
        Me.cmbVrataLPR.Size = New System.Drawing.Size(109, 21)
        Me.cmbVrataLPR.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(23, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Tag = "Res22_Frm_Comm_10"
        Me.Label12.Text = "Komunikacijska vrata:"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cmbHitrostFLAG)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Controls.Add(Me.cmbVrataFLAG)
        Me.TabPage6.Controls.Add(Me.Label13)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(325, 175)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Tag = "Res22_Frm_Comm_07"
        Me.TabPage6.Text = "Flag"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'cmbHitrostFLAG
        '
        Me.cmbHitrostFLAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHitrostFLAG.FormattingEnabled = True
        Me.cmbHitrostFLAG.Location = New System.Drawing.Point(180, 85)
        Me.cmbHitrostFLAG.Name = "cmbHitrostFLAG"
        Me.cmbHitrostFLAG.Size = New System.Drawing.Size(109, 21)
        Me.cmbHitrostFLAG.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(23, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(93, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Tag = "Res22_Frm_Comm_11"
        Me.Label14.Text = "Bitov na sekundo:"
        '
        'cmbVrataFLAG
        '
        Me.cmbVrataFLAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVrataFLAG.FormattingEnabled = True
        Me.cmbVrataFLAG.Location = New System.Drawing.Point(180, 50)
        Me.cmbVrataFLAG.Name = "cmbVrataFLAG"
        Me.cmbVrataFLAG.Size = New System.Drawing.Size(109, 21)
        Me.cmbVrataFLAG.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 53)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(111, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Tag = "Res22_Frm_Comm_10"
        Me.Label13.Text = "Komunikacijska vrata:"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 500
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Warning
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(22, 229)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(94, 13)
        Me.lblAddress.TabIndex = 4
        Me.lblAddress.Tag = "Res50_Comm_Address"
        Me.lblAddress.Text = "*Device address:"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(122, 226)
        Me.txtAddress.MaxLength = 3
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(37, 20)
        Me.txtAddress.TabIndex = 5
        '
        'frmKomunikacija
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(359, 256)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.Tab1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lblAddress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKomunikacija"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res13_frmDevices_06"
        Me.Text = "Komunikacija"
        Me.Tab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Tab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbStop As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParnost As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHitrost As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVrataRS As System.Windows.Forms.ComboBox
    Friend WithEvents cmbProtokol As System.Windows.Forms.ComboBox
    Friend WithEvents txtIP_Port As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtIP_Address As System.Windows.Forms.TextBox
    Friend WithEvents txtDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdFindUSB As System.Windows.Forms.Button
    Friend WithEvents cmbVrataUSB As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbVrataIR As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbVrataLPR As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbVrataFLAG As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbHitrostFLAG As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbNaprava As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
End Class
