<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMemoryRecord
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditMemoryRecord))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.cmdParameter = New System.Windows.Forms.Button()
        Me.PopupMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.imgControl = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFunction = New System.Windows.Forms.ComboBox()
        Me.chkSave = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(280, 129)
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
        Me.OK_Button.Location = New System.Drawing.Point(199, 129)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'cmdParameter
        '
        Me.cmdParameter.BackColor = System.Drawing.SystemColors.Window
        Me.cmdParameter.ContextMenuStrip = Me.PopupMnu
        Me.cmdParameter.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdParameter.ImageKey = "Arrow_Down"
        Me.cmdParameter.ImageList = Me.imgControl
        Me.cmdParameter.Location = New System.Drawing.Point(119, 21)
        Me.cmdParameter.Name = "cmdParameter"
        Me.cmdParameter.Size = New System.Drawing.Size(236, 24)
        Me.cmdParameter.TabIndex = 4
        Me.cmdParameter.TabStop = False
        Me.cmdParameter.Text = "*-"
        Me.cmdParameter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdParameter.UseVisualStyleBackColor = False
        '
        'PopupMnu
        '
        Me.PopupMnu.BackColor = System.Drawing.SystemColors.Window
        Me.PopupMnu.Name = "PopupMnu"
        Me.PopupMnu.ShowItemToolTips = False
        Me.PopupMnu.Size = New System.Drawing.Size(61, 4)
        '
        'imgControl
        '
        Me.imgControl.ImageStream = CType(resources.GetObject("imgControl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgControl.TransparentColor = System.Drawing.Color.Magenta
        Me.imgControl.Images.SetKeyName(0, "Arrow_Down")
        Me.imgControl.Images.SetKeyName(1, "Close")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Tag = "Res50_MemoryRecord_Param"
        Me.Label1.Text = "*Veličina:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 22)
        Me.Label2.TabIndex = 16
        Me.Label2.Tag = "Res50_MemoryRecord_Func"
        Me.Label2.Text = "*Vrednost:"
        '
        'cmbFunction
        '
        Me.cmbFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFunction.FormattingEnabled = True
        Me.cmbFunction.Location = New System.Drawing.Point(119, 53)
        Me.cmbFunction.Name = "cmbFunction"
        Me.cmbFunction.Size = New System.Drawing.Size(236, 21)
        Me.cmbFunction.TabIndex = 2
        '
        'chkSave
        '
        Me.chkSave.AutoSize = True
        Me.chkSave.Location = New System.Drawing.Point(119, 89)
        Me.chkSave.Name = "chkSave"
        Me.chkSave.Size = New System.Drawing.Size(120, 17)
        Me.chkSave.TabIndex = 3
        Me.chkSave.Tag = "Res50_MemoryRecord_Rec"
        Me.chkSave.Text = "*Zapisuj v pomnilnik"
        Me.chkSave.UseVisualStyleBackColor = True
        '
        'EditMemoryRecord
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(367, 164)
        Me.Controls.Add(Me.cmbFunction)
        Me.Controls.Add(Me.chkSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdParameter)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditMemoryRecord"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*MemoryRecord"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cmdParameter As System.Windows.Forms.Button
    Friend WithEvents imgControl As System.Windows.Forms.ImageList
    Friend WithEvents PopupMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFunction As System.Windows.Forms.ComboBox
    Friend WithEvents chkSave As System.Windows.Forms.CheckBox

End Class
