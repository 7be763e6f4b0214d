<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAnaloguePointer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditAnaloguePointer))
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.cmbParameter = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.picScale = New System.Windows.Forms.PictureBox()
        Me.cmdCapInd1 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblUnit1 = New System.Windows.Forms.Label()
        Me.txtX1 = New System.Windows.Forms.TextBox()
        Me.cmdCapInd2 = New System.Windows.Forms.Button()
        Me.lblUnit2 = New System.Windows.Forms.Label()
        Me.txtX2 = New System.Windows.Forms.TextBox()
        Me.cmdCapInd3 = New System.Windows.Forms.Button()
        Me.lblUnit3 = New System.Windows.Forms.Label()
        Me.txtX3 = New System.Windows.Forms.TextBox()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblZero = New System.Windows.Forms.Label()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.ImageScale = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.picScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(278, 221)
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
        Me.OK_Button.Location = New System.Drawing.Point(197, 221)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'cmbParameter
        '
        Me.cmbParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParameter.FormattingEnabled = True
        Me.cmbParameter.Location = New System.Drawing.Point(148, 16)
        Me.cmbParameter.Name = "cmbParameter"
        Me.cmbParameter.Size = New System.Drawing.Size(205, 21)
        Me.cmbParameter.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 15)
        Me.Label1.TabIndex = 9
        Me.Label1.Tag = "Res50_MemoryRecord_Param"
        Me.Label1.Text = "*Veličina:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Tag = "Res34_AnPoint_Zero"
        Me.Label2.Text = "*Točka nič:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Tag = "Res34_AnPoint_Max"
        Me.Label3.Text = "*Maksimum:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Tag = "Res34_AnPoint_Min"
        Me.Label4.Text = "*Minimum:"
        '
        'picScale
        '
        Me.picScale.BackColor = System.Drawing.Color.White
        Me.picScale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picScale.Enabled = False
        Me.picScale.Location = New System.Drawing.Point(148, 52)
        Me.picScale.Name = "picScale"
        Me.picScale.Size = New System.Drawing.Size(205, 155)
        Me.picScale.TabIndex = 10
        Me.picScale.TabStop = False
        '
        'cmdCapInd1
        '
        Me.cmdCapInd1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCapInd1.ImageKey = "Arrow_UpDown1"
        Me.cmdCapInd1.ImageList = Me.ImageList1
        Me.cmdCapInd1.Location = New System.Drawing.Point(88, 71)
        Me.cmdCapInd1.Name = "cmdCapInd1"
        Me.cmdCapInd1.Size = New System.Drawing.Size(47, 21)
        Me.cmdCapInd1.TabIndex = 4
        Me.cmdCapInd1.Tag = "0"
        Me.cmdCapInd1.Text = "*Cap"
        Me.cmdCapInd1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCapInd1.UseVisualStyleBackColor = True
        Me.cmdCapInd1.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Arrow_UpDown1")
        '
        'lblUnit1
        '
        Me.lblUnit1.Location = New System.Drawing.Point(88, 74)
        Me.lblUnit1.Name = "lblUnit1"
        Me.lblUnit1.Size = New System.Drawing.Size(54, 16)
        Me.lblUnit1.TabIndex = 13
        Me.lblUnit1.Text = "*unit1"
        '
        'txtX1
        '
        Me.txtX1.Location = New System.Drawing.Point(15, 71)
        Me.txtX1.Name = "txtX1"
        Me.txtX1.Size = New System.Drawing.Size(67, 20)
        Me.txtX1.TabIndex = 3
        Me.txtX1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdCapInd2
        '
        Me.cmdCapInd2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCapInd2.ImageKey = "Arrow_UpDown1"
        Me.cmdCapInd2.ImageList = Me.ImageList1
        Me.cmdCapInd2.Location = New System.Drawing.Point(88, 119)
        Me.cmdCapInd2.Name = "cmdCapInd2"
        Me.cmdCapInd2.Size = New System.Drawing.Size(47, 21)
        Me.cmdCapInd2.TabIndex = 6
        Me.cmdCapInd2.Tag = "0"
        Me.cmdCapInd2.Text = "*Cap"
        Me.cmdCapInd2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCapInd2.UseVisualStyleBackColor = True
        Me.cmdCapInd2.Visible = False
        '
        'lblUnit2
        '
        Me.lblUnit2.Location = New System.Drawing.Point(88, 122)
        Me.lblUnit2.Name = "lblUnit2"
        Me.lblUnit2.Size = New System.Drawing.Size(54, 16)
        Me.lblUnit2.TabIndex = 16
        Me.lblUnit2.Text = "*unit2"
        '
        'txtX2
        '
        Me.txtX2.Location = New System.Drawing.Point(15, 119)
        Me.txtX2.Name = "txtX2"
        Me.txtX2.Size = New System.Drawing.Size(67, 20)
        Me.txtX2.TabIndex = 5
        Me.txtX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdCapInd3
        '
        Me.cmdCapInd3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCapInd3.ImageKey = "Arrow_UpDown1"
        Me.cmdCapInd3.ImageList = Me.ImageList1
        Me.cmdCapInd3.Location = New System.Drawing.Point(88, 167)
        Me.cmdCapInd3.Name = "cmdCapInd3"
        Me.cmdCapInd3.Size = New System.Drawing.Size(47, 21)
        Me.cmdCapInd3.TabIndex = 8
        Me.cmdCapInd3.Tag = "0"
        Me.cmdCapInd3.Text = "*Cap"
        Me.cmdCapInd3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCapInd3.UseVisualStyleBackColor = True
        Me.cmdCapInd3.Visible = False
        '
        'lblUnit3
        '
        Me.lblUnit3.Location = New System.Drawing.Point(88, 170)
        Me.lblUnit3.Name = "lblUnit3"
        Me.lblUnit3.Size = New System.Drawing.Size(54, 16)
        Me.lblUnit3.TabIndex = 19
        Me.lblUnit3.Text = "*unit3"
        '
        'txtX3
        '
        Me.txtX3.Location = New System.Drawing.Point(15, 167)
        Me.txtX3.Name = "txtX3"
        Me.txtX3.Size = New System.Drawing.Size(67, 20)
        Me.txtX3.TabIndex = 7
        Me.txtX3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMin
        '
        Me.lblMin.BackColor = System.Drawing.Color.White
        Me.lblMin.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMin.Location = New System.Drawing.Point(154, 124)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(67, 16)
        Me.lblMin.TabIndex = 9
        Me.lblMin.Tag = ""
        Me.lblMin.Text = "Min"
        Me.lblMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMax
        '
        Me.lblMax.BackColor = System.Drawing.Color.White
        Me.lblMax.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMax.Location = New System.Drawing.Point(154, 76)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(67, 16)
        Me.lblMax.TabIndex = 9
        Me.lblMax.Tag = ""
        Me.lblMax.Text = "Max"
        Me.lblMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZero
        '
        Me.lblZero.BackColor = System.Drawing.Color.White
        Me.lblZero.Font = New System.Drawing.Font("Arial Narrow", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblZero.Location = New System.Drawing.Point(154, 100)
        Me.lblZero.Name = "lblZero"
        Me.lblZero.Size = New System.Drawing.Size(67, 16)
        Me.lblZero.TabIndex = 9
        Me.lblZero.Tag = ""
        Me.lblZero.Text = "0,000 Cap"
        Me.lblZero.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUnit
        '
        Me.lblUnit.BackColor = System.Drawing.Color.White
        Me.lblUnit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUnit.Location = New System.Drawing.Point(154, 53)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(52, 16)
        Me.lblUnit.TabIndex = 9
        Me.lblUnit.Tag = ""
        Me.lblUnit.Text = "V"
        Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImageScale
        '
        Me.ImageScale.ImageStream = CType(resources.GetObject("ImageScale.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageScale.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageScale.Images.SetKeyName(0, "Scale_90")
        Me.ImageScale.Images.SetKeyName(1, "Scale_240")
        '
        'EditAnaloguePointer
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(368, 254)
        Me.Controls.Add(Me.cmdCapInd3)
        Me.Controls.Add(Me.lblUnit3)
        Me.Controls.Add(Me.txtX3)
        Me.Controls.Add(Me.cmdCapInd2)
        Me.Controls.Add(Me.lblUnit2)
        Me.Controls.Add(Me.txtX2)
        Me.Controls.Add(Me.cmdCapInd1)
        Me.Controls.Add(Me.lblUnit1)
        Me.Controls.Add(Me.txtX1)
        Me.Controls.Add(Me.cmbParameter)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblMax)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.lblZero)
        Me.Controls.Add(Me.lblMin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.picScale)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditAnaloguePointer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*AnaloguePointer"
        CType(Me.picScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cmbParameter As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picScale As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCapInd1 As System.Windows.Forms.Button
    Friend WithEvents lblUnit1 As System.Windows.Forms.Label
    Friend WithEvents txtX1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCapInd2 As System.Windows.Forms.Button
    Friend WithEvents lblUnit2 As System.Windows.Forms.Label
    Friend WithEvents txtX2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCapInd3 As System.Windows.Forms.Button
    Friend WithEvents lblUnit3 As System.Windows.Forms.Label
    Friend WithEvents txtX3 As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents lblZero As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents ImageScale As System.Windows.Forms.ImageList
End Class
