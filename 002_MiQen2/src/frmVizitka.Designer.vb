<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVizitka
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVizitka))
        Me.About_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblEdition = New System.Windows.Forms.Label()
        Me.Icon1 = New System.Windows.Forms.PictureBox()
        Me.lblVer = New System.Windows.Forms.Label()
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLicence1 = New System.Windows.Forms.Label()
        Me.lblLicence2 = New System.Windows.Forms.Label()
        Me.lblSerNo = New System.Windows.Forms.Label()
        Me.lblRights = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Icon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'About_Button
        '
        Me.About_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.About_Button.Location = New System.Drawing.Point(274, 155)
        Me.About_Button.Name = "About_Button"
        Me.About_Button.Size = New System.Drawing.Size(106, 23)
        Me.About_Button.TabIndex = 3
        Me.About_Button.Tag = "Res11_Button_07"
        Me.About_Button.Text = "*O Sistemu..."
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OK_Button.Location = New System.Drawing.Point(274, 128)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(106, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*V redu"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(395, 70)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Arial CE", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.Black
        Me.lblName.Location = New System.Drawing.Point(50, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(113, 24)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "*MiQen 2.1"
        '
        'lblEdition
        '
        Me.lblEdition.AutoSize = True
        Me.lblEdition.BackColor = System.Drawing.Color.Transparent
        Me.lblEdition.Font = New System.Drawing.Font("Arial CE", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblEdition.ForeColor = System.Drawing.Color.Black
        Me.lblEdition.Location = New System.Drawing.Point(51, 38)
        Me.lblEdition.Name = "lblEdition"
        Me.lblEdition.Size = New System.Drawing.Size(166, 18)
        Me.lblEdition.TabIndex = 6
        Me.lblEdition.Text = "*Profesionalna izdaja"
        '
        'Icon1
        '
        Me.Icon1.BackColor = System.Drawing.Color.Transparent
        Me.Icon1.Image = CType(resources.GetObject("Icon1.Image"), System.Drawing.Image)
        Me.Icon1.Location = New System.Drawing.Point(12, 8)
        Me.Icon1.Name = "Icon1"
        Me.Icon1.Size = New System.Drawing.Size(32, 32)
        Me.Icon1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Icon1.TabIndex = 7
        Me.Icon1.TabStop = False
        '
        'lblVer
        '
        Me.lblVer.Location = New System.Drawing.Point(22, 86)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(244, 13)
        Me.lblVer.TabIndex = 8
        Me.lblVer.Text = "*Različica:"
        Me.lblVer.UseMnemonic = False
        '
        'lblCopy
        '
        Me.lblCopy.Location = New System.Drawing.Point(22, 104)
        Me.lblCopy.Name = "lblCopy"
        Me.lblCopy.Size = New System.Drawing.Size(244, 19)
        Me.lblCopy.TabIndex = 9
        Me.lblCopy.Text = "*Copyright"
        Me.lblCopy.UseMnemonic = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Tag = "Res20_Frm_About_03"
        Me.Label1.Text = "*Licenca:"
        Me.Label1.UseMnemonic = False
        '
        'lblLicence1
        '
        Me.lblLicence1.Location = New System.Drawing.Point(22, 160)
        Me.lblLicence1.Name = "lblLicence1"
        Me.lblLicence1.Size = New System.Drawing.Size(244, 13)
        Me.lblLicence1.TabIndex = 11
        Me.lblLicence1.Text = "*Ime"
        Me.lblLicence1.UseMnemonic = False
        '
        'lblLicence2
        '
        Me.lblLicence2.Location = New System.Drawing.Point(22, 176)
        Me.lblLicence2.Name = "lblLicence2"
        Me.lblLicence2.Size = New System.Drawing.Size(244, 13)
        Me.lblLicence2.TabIndex = 12
        Me.lblLicence2.Text = "*Podjetje"
        Me.lblLicence2.UseMnemonic = False
        '
        'lblSerNo
        '
        Me.lblSerNo.Location = New System.Drawing.Point(22, 192)
        Me.lblSerNo.Name = "lblSerNo"
        Me.lblSerNo.Size = New System.Drawing.Size(361, 14)
        Me.lblSerNo.TabIndex = 13
        Me.lblSerNo.Text = "*Serijska številka"
        Me.lblSerNo.UseMnemonic = False
        '
        'lblRights
        '
        Me.lblRights.Location = New System.Drawing.Point(22, 221)
        Me.lblRights.Name = "lblRights"
        Me.lblRights.Size = New System.Drawing.Size(353, 68)
        Me.lblRights.TabIndex = 14
        Me.lblRights.Tag = "Res20_Frm_About_05"
        Me.lblRights.Text = "*Avtorske pravice..."
        Me.lblRights.UseMnemonic = False
        '
        'frmVizitka
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(395, 306)
        Me.Controls.Add(Me.lblRights)
        Me.Controls.Add(Me.lblSerNo)
        Me.Controls.Add(Me.lblLicence2)
        Me.Controls.Add(Me.lblLicence1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCopy)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.Icon1)
        Me.Controls.Add(Me.lblEdition)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.About_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVizitka"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res20_Frm_About_01"
        Me.Text = "Vizitka"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Icon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents About_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblEdition As System.Windows.Forms.Label
    Friend WithEvents Icon1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLicence1 As System.Windows.Forms.Label
    Friend WithEvents lblLicence2 As System.Windows.Forms.Label
    Friend WithEvents lblSerNo As System.Windows.Forms.Label
    Friend WithEvents lblRights As System.Windows.Forms.Label

End Class
