<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecorder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecorder))
        Me.cmdPath = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFileType = New System.Windows.Forms.ComboBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StopButton = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbDataType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmdUnselect = New System.Windows.Forms.Button()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.lstFilter = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TimerRecTime = New System.Windows.Forms.Timer(Me.components)
        Me.cmbFileName = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPath
        '
        Me.cmdPath.Location = New System.Drawing.Point(319, 46)
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Size = New System.Drawing.Size(23, 22)
        Me.cmdPath.TabIndex = 3
        Me.cmdPath.Text = "..."
        Me.cmdPath.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(17, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 9
        Me.Label1.Tag = "Res23_FileType"
        Me.Label1.Text = "*File Type:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(17, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 7
        Me.Label4.Tag = "Res85_Path"
        Me.Label4.Text = "*Path:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 8
        Me.Label2.Tag = "Res85_File"
        Me.Label2.Text = "*File name:"
        '
        'cmbFileType
        '
        Me.cmbFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileType.FormattingEnabled = True
        Me.cmbFileType.Location = New System.Drawing.Point(99, 76)
        Me.cmbFileType.Name = "cmbFileType"
        Me.cmbFileType.Size = New System.Drawing.Size(179, 21)
        Me.cmbFileType.TabIndex = 4
        '
        'StartButton
        '
        Me.StartButton.ImageKey = "Start Recording.bmp"
        Me.StartButton.ImageList = Me.ImageList1
        Me.StartButton.Location = New System.Drawing.Point(16, 208)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(156, 35)
        Me.StartButton.TabIndex = 9
        Me.StartButton.Tag = "Res23_Start"
        Me.StartButton.Text = "*Start Recording"
        Me.StartButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Start Recording.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Stop Recording.bmp")
        '
        'StopButton
        '
        Me.StopButton.Enabled = False
        Me.StopButton.ImageKey = "Stop Recording.bmp"
        Me.StopButton.ImageList = Me.ImageList1
        Me.StopButton.Location = New System.Drawing.Point(16, 249)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(156, 33)
        Me.StopButton.TabIndex = 10
        Me.StopButton.Tag = "Res23_Stop"
        Me.StopButton.Text = "*Stop Recording"
        Me.StopButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.StopButton.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(370, 182)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmbFileName)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.cmbDataType)
        Me.TabPage1.Controls.Add(Me.cmbFileType)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cmdPath)
        Me.TabPage1.Controls.Add(Me.txtPath)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(362, 156)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "Res23_Recorder"
        Me.TabPage1.Text = "*Recorder"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmbDataType
        '
        Me.cmbDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataType.FormattingEnabled = True
        Me.cmbDataType.Location = New System.Drawing.Point(99, 106)
        Me.cmbDataType.Name = "cmbDataType"
        Me.cmbDataType.Size = New System.Drawing.Size(179, 21)
        Me.cmbDataType.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(17, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 18)
        Me.Label5.TabIndex = 9
        Me.Label5.Tag = "Res23_DataType"
        Me.Label5.Text = "*Data Type:"
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Location = New System.Drawing.Point(99, 47)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(220, 20)
        Me.txtPath.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdUnselect)
        Me.TabPage2.Controls.Add(Me.cmdSelect)
        Me.TabPage2.Controls.Add(Me.lstFilter)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(362, 156)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "Res23_Filter"
        Me.TabPage2.Text = "*Filter"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdUnselect
        '
        Me.cmdUnselect.Location = New System.Drawing.Point(252, 81)
        Me.cmdUnselect.Name = "cmdUnselect"
        Me.cmdUnselect.Size = New System.Drawing.Size(89, 23)
        Me.cmdUnselect.TabIndex = 8
        Me.cmdUnselect.Tag = "Res23_SelectNone"
        Me.cmdUnselect.Text = "*Unselect all"
        Me.cmdUnselect.UseVisualStyleBackColor = True
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(252, 43)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(89, 23)
        Me.cmdSelect.TabIndex = 7
        Me.cmdSelect.Tag = "Res23_SelectAll"
        Me.cmdSelect.Text = "*Select all"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'lstFilter
        '
        Me.lstFilter.CheckBoxes = True
        Me.lstFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstFilter.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstFilter.Location = New System.Drawing.Point(15, 15)
        Me.lstFilter.Name = "lstFilter"
        Me.lstFilter.Size = New System.Drawing.Size(210, 125)
        Me.lstFilter.TabIndex = 6
        Me.lstFilter.UseCompatibleStateImageBehavior = False
        Me.lstFilter.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 150
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.lblTime})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 296)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(393, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(51, 17)
        Me.ToolStripStatusLabel2.Tag = "Res23_Status"
        Me.ToolStripStatusLabel2.Text = "*Status: "
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(150, 17)
        Me.ToolStripStatusLabel3.Tag = "Res23_StatusStopped"
        Me.ToolStripStatusLabel3.Text = "*Stopped"
        Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.AutoSize = False
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(140, 17)
        Me.ToolStripStatusLabel4.Tag = "Res23_RecordingTime"
        Me.ToolStripStatusLabel4.Text = "*Recording time:"
        Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTime
        '
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(45, 17)
        Me.lblTime.Text = "0:00:00"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(290, 251)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(88, 28)
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Tag = "Res11_Button_03"
        Me.Cancel_Button.Text = "*Close"
        '
        'TimerRecTime
        '
        Me.TimerRecTime.Interval = 1000
        '
        'cmbFileName
        '
        Me.cmbFileName.FormattingEnabled = True
        Me.cmbFileName.Location = New System.Drawing.Point(99, 21)
        Me.cmbFileName.Name = "cmbFileName"
        Me.cmbFileName.Size = New System.Drawing.Size(243, 21)
        Me.cmbFileName.TabIndex = 1
        '
        'frmRecorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(393, 318)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.StartButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecorder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res23_MeasRecorder"
        Me.Text = "*Measurements Recorder"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdPath As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFileType As System.Windows.Forms.ComboBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmbDataType As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cmdUnselect As System.Windows.Forms.Button
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents lstFilter As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TimerRecTime As System.Windows.Forms.Timer
    Friend WithEvents cmbFileName As System.Windows.Forms.ComboBox
End Class
