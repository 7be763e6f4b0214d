<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusDownloadWeb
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatusDownloadWeb))
        Me.lblStatus1 = New System.Windows.Forms.Label()
        Me.Bar1 = New System.Windows.Forms.ProgressBar()
        Me.lblTimeLeft = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatus1
        '
        Me.lblStatus1.AutoSize = True
        Me.lblStatus1.Location = New System.Drawing.Point(12, 10)
        Me.lblStatus1.Name = "lblStatus1"
        Me.lblStatus1.Size = New System.Drawing.Size(51, 13)
        Me.lblStatus1.TabIndex = 4
        Me.lblStatus1.Tag = ""
        Me.lblStatus1.Text = "*File size:"
        '
        'Bar1
        '
        Me.Bar1.Location = New System.Drawing.Point(15, 35)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(321, 16)
        Me.Bar1.TabIndex = 5
        '
        'lblTimeLeft
        '
        Me.lblTimeLeft.AutoSize = True
        Me.lblTimeLeft.Location = New System.Drawing.Point(12, 71)
        Me.lblTimeLeft.Name = "lblTimeLeft"
        Me.lblTimeLeft.Size = New System.Drawing.Size(54, 13)
        Me.lblTimeLeft.TabIndex = 6
        Me.lblTimeLeft.Tag = "Res10_MDI_5_TimeLeft"
        Me.lblTimeLeft.Text = "*Time left:"
        '
        'btnCancel
        '
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(268, 66)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 22)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblStatus2
        '
        Me.lblStatus2.Location = New System.Drawing.Point(231, 10)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(105, 13)
        Me.lblStatus2.TabIndex = 4
        Me.lblStatus2.Tag = ""
        Me.lblStatus2.Text = "%"
        Me.lblStatus2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmStatusDownloadWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(352, 101)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblTimeLeft)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.lblStatus1)
        Me.Controls.Add(Me.Bar1)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatusDownloadWeb"
        Me.Tag = ""
        Me.Text = "*Downloading..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatus1 As System.Windows.Forms.Label
    Friend WithEvents Bar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTimeLeft As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
End Class
