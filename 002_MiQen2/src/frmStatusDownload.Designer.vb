<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusDownload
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
        Me.Bar1 = New System.Windows.Forms.ProgressBar()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DetailsButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblOpozorila = New System.Windows.Forms.Label()
        Me.lblNapake = New System.Windows.Forms.Label()
        Me.txtReport = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Bar1
        '
        Me.Bar1.Location = New System.Drawing.Point(17, 40)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(321, 16)
        Me.Bar1.TabIndex = 3
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(256, 76)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(82, 24)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Tag = "Res11_Button_03"
        Me.CloseButton.Text = "*Zapri"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DetailsButton
        '
        Me.DetailsButton.Location = New System.Drawing.Point(168, 76)
        Me.DetailsButton.Name = "DetailsButton"
        Me.DetailsButton.Size = New System.Drawing.Size(82, 24)
        Me.DetailsButton.TabIndex = 0
        Me.DetailsButton.Tag = "Res11_Button_22"
        Me.DetailsButton.Text = "*Podrobnosti"
        Me.DetailsButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Tag = ""
        Me.Label1.Text = "*Prenos nastavitev v merilnik..."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "Res40_Download_Warnings"
        Me.Label2.Text = "*Opozorila:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Tag = "Res40_Download_Errors"
        Me.Label3.Text = "*Napake:"
        '
        'lblOpozorila
        '
        Me.lblOpozorila.AutoSize = True
        Me.lblOpozorila.Location = New System.Drawing.Point(98, 70)
        Me.lblOpozorila.Name = "lblOpozorila"
        Me.lblOpozorila.Size = New System.Drawing.Size(13, 13)
        Me.lblOpozorila.TabIndex = 3
        Me.lblOpozorila.Text = "0"
        '
        'lblNapake
        '
        Me.lblNapake.AutoSize = True
        Me.lblNapake.Location = New System.Drawing.Point(98, 87)
        Me.lblNapake.Name = "lblNapake"
        Me.lblNapake.Size = New System.Drawing.Size(13, 13)
        Me.lblNapake.TabIndex = 3
        Me.lblNapake.Text = "0"
        '
        'txtReport
        '
        Me.txtReport.BackColor = System.Drawing.SystemColors.Window
        Me.txtReport.Location = New System.Drawing.Point(17, 128)
        Me.txtReport.Multiline = True
        Me.txtReport.Name = "txtReport"
        Me.txtReport.ReadOnly = True
        Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReport.Size = New System.Drawing.Size(320, 189)
        Me.txtReport.TabIndex = 2
        '
        'frmStatusDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(354, 333)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtReport)
        Me.Controls.Add(Me.lblNapake)
        Me.Controls.Add(Me.lblOpozorila)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DetailsButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Bar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatusDownload"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DetailsButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblOpozorila As System.Windows.Forms.Label
    Friend WithEvents lblNapake As System.Windows.Forms.Label
    Friend WithEvents txtReport As System.Windows.Forms.TextBox
End Class
