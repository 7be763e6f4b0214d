<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditBreakPoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditBreakPoint))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.lblUnitX = New System.Windows.Forms.Label()
        Me.lblUnitY = New System.Windows.Forms.Label()
        Me.cmdCapInd = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(187, 85)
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
        Me.OK_Button.Location = New System.Drawing.Point(106, 85)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Tag = "Res50_AnOut_BP_X"
        Me.Label1.Text = "*Merjena vrednost X:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Tag = "Res50_AnOut_BP_Y"
        Me.Label2.Text = "*Izhodna vrednost Y:"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(142, 17)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(67, 20)
        Me.txtX.TabIndex = 2
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(142, 43)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(67, 20)
        Me.txtY.TabIndex = 4
        '
        'lblUnitX
        '
        Me.lblUnitX.Location = New System.Drawing.Point(212, 20)
        Me.lblUnitX.Name = "lblUnitX"
        Me.lblUnitX.Size = New System.Drawing.Size(54, 16)
        Me.lblUnitX.TabIndex = 6
        Me.lblUnitX.Text = "*unitX"
        '
        'lblUnitY
        '
        Me.lblUnitY.Location = New System.Drawing.Point(212, 46)
        Me.lblUnitY.Name = "lblUnitY"
        Me.lblUnitY.Size = New System.Drawing.Size(54, 16)
        Me.lblUnitY.TabIndex = 6
        Me.lblUnitY.Text = "*unitY"
        '
        'cmdCapInd
        '
        Me.cmdCapInd.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCapInd.ImageKey = "Arrow_UpDown1"
        Me.cmdCapInd.ImageList = Me.ImageList1
        Me.cmdCapInd.Location = New System.Drawing.Point(215, 15)
        Me.cmdCapInd.Name = "cmdCapInd"
        Me.cmdCapInd.Size = New System.Drawing.Size(47, 23)
        Me.cmdCapInd.TabIndex = 3
        Me.cmdCapInd.Text = "Cap"
        Me.cmdCapInd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCapInd.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Arrow_UpDown1")
        '
        'EditBreakPoint
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(274, 121)
        Me.Controls.Add(Me.cmdCapInd)
        Me.Controls.Add(Me.lblUnitY)
        Me.Controls.Add(Me.lblUnitX)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditBreakPoint"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*Add/Edit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitX As System.Windows.Forms.Label
    Friend WithEvents lblUnitY As System.Windows.Forms.Label
    Friend WithEvents cmdCapInd As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
