<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditComm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNaslov = New System.Windows.Forms.NumericUpDown()
        Me.cmbHitrost = New System.Windows.Forms.ComboBox()
        Me.cmbParnost = New System.Windows.Forms.ComboBox()
        Me.cmbDataBits = New System.Windows.Forms.ComboBox()
        Me.cmbStop = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.txtNaslov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Tag = "Res50_Comm_Address"
        Me.Label1.Text = "*Naslov naprave:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Tag = "Res50_Comm_BitRate"
        Me.Label2.Text = "*Bitov na sekundo:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "Res50_Comm_Parity"
        Me.Label3.Text = "*Parnost:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Tag = "Res50_Comm_DataBits"
        Me.Label4.Text = "*Podatkovni biti:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Tag = "Res50_Comm_StopBits"
        Me.Label5.Text = "*Zaključni biti:"
        '
        'txtNaslov
        '
        Me.txtNaslov.Location = New System.Drawing.Point(143, 22)
        Me.txtNaslov.Maximum = New Decimal(New Integer() {247, 0, 0, 0})
        Me.txtNaslov.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtNaslov.Name = "txtNaslov"
        Me.txtNaslov.Size = New System.Drawing.Size(47, 20)
        Me.txtNaslov.TabIndex = 0
        Me.txtNaslov.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmbHitrost
        '
        Me.cmbHitrost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHitrost.FormattingEnabled = True
        Me.cmbHitrost.Location = New System.Drawing.Point(143, 48)
        Me.cmbHitrost.Name = "cmbHitrost"
        Me.cmbHitrost.Size = New System.Drawing.Size(105, 21)
        Me.cmbHitrost.TabIndex = 1
        '
        'cmbParnost
        '
        Me.cmbParnost.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParnost.FormattingEnabled = True
        Me.cmbParnost.Location = New System.Drawing.Point(143, 75)
        Me.cmbParnost.Name = "cmbParnost"
        Me.cmbParnost.Size = New System.Drawing.Size(105, 21)
        Me.cmbParnost.TabIndex = 2
        '
        'cmbDataBits
        '
        Me.cmbDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBits.Enabled = False
        Me.cmbDataBits.FormattingEnabled = True
        Me.cmbDataBits.Location = New System.Drawing.Point(143, 102)
        Me.cmbDataBits.Name = "cmbDataBits"
        Me.cmbDataBits.Size = New System.Drawing.Size(105, 21)
        Me.cmbDataBits.TabIndex = 3
        '
        'cmbStop
        '
        Me.cmbStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStop.FormattingEnabled = True
        Me.cmbStop.Location = New System.Drawing.Point(143, 129)
        Me.cmbStop.Name = "cmbStop"
        Me.cmbStop.Size = New System.Drawing.Size(105, 21)
        Me.cmbStop.TabIndex = 4
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(92, 167)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(173, 167)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'EditComm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(263, 201)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.cmbStop)
        Me.Controls.Add(Me.cmbDataBits)
        Me.Controls.Add(Me.cmbParnost)
        Me.Controls.Add(Me.cmbHitrost)
        Me.Controls.Add(Me.txtNaslov)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditComm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*Communication"
        CType(Me.txtNaslov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNaslov As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbHitrost As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParnost As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStop As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
