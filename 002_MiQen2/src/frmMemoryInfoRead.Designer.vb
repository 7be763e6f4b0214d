<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMemoryInfoRead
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMemoryInfoRead))
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lblMemorySize = New System.Windows.Forms.Label
        Me.lblReadingDate = New System.Windows.Forms.Label
        Me.Grid1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ReadMemory = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdRead = New System.Windows.Forms.Button
        Me.lstMemoryRead = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdPath = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.chkOfficial = New System.Windows.Forms.CheckBox
        Me.cmbDate = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbTemplate = New System.Windows.Forms.ComboBox
        Me.ReadSD = New System.Windows.Forms.TabPage
        Me.MemoryFormat = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdFormat = New System.Windows.Forms.Button
        Me.lstFormat = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.MemoryInfo = New System.Windows.Forms.TabPage
        Me.TabControlHidden = New System.Windows.Forms.TabControl
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.ReadMemory.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MemoryFormat.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MemoryInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(325, 388)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(76, 23)
        Me.Cancel_Button.TabIndex = 0
        Me.Cancel_Button.Tag = "Res11_Button_03"
        Me.Cancel_Button.Text = "*Close"
        '
        'lblMemorySize
        '
        Me.lblMemorySize.Location = New System.Drawing.Point(8, 22)
        Me.lblMemorySize.Name = "lblMemorySize"
        Me.lblMemorySize.Size = New System.Drawing.Size(323, 15)
        Me.lblMemorySize.TabIndex = 3
        Me.lblMemorySize.Tag = "Res85_MemorySize"
        Me.lblMemorySize.Text = "*Memory size:"
        '
        'lblReadingDate
        '
        Me.lblReadingDate.Location = New System.Drawing.Point(8, 46)
        Me.lblReadingDate.Name = "lblReadingDate"
        Me.lblReadingDate.Size = New System.Drawing.Size(323, 15)
        Me.lblReadingDate.TabIndex = 3
        Me.lblReadingDate.Tag = "Res85_ReadingDate"
        Me.lblReadingDate.Text = "*Last readnig date:"
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AllowUserToResizeColumns = False
        Me.Grid1.AllowUserToResizeRows = False
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Grid1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Grid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Grid1.Location = New System.Drawing.Point(11, 80)
        Me.Grid1.MultiSelect = False
        Me.Grid1.Name = "Grid1"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Grid1.RowTemplate.Height = 20
        Me.Grid1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Grid1.ShowCellErrors = False
        Me.Grid1.ShowCellToolTips = False
        Me.Grid1.ShowEditingIcon = False
        Me.Grid1.ShowRowErrors = False
        Me.Grid1.Size = New System.Drawing.Size(356, 246)
        Me.Grid1.StandardTab = True
        Me.Grid1.TabIndex = 11
        Me.Grid1.TabStop = False
        '
        'Column1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "*Part"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 130
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.ReadMemory)
        Me.TabControl1.Controls.Add(Me.ReadSD)
        Me.TabControl1.Controls.Add(Me.MemoryFormat)
        Me.TabControl1.Controls.Add(Me.MemoryInfo)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(389, 370)
        Me.TabControl1.TabIndex = 5
        '
        'ReadMemory
        '
        Me.ReadMemory.Controls.Add(Me.GroupBox2)
        Me.ReadMemory.Controls.Add(Me.GroupBox1)
        Me.ReadMemory.Location = New System.Drawing.Point(4, 22)
        Me.ReadMemory.Name = "ReadMemory"
        Me.ReadMemory.Size = New System.Drawing.Size(381, 344)
        Me.ReadMemory.TabIndex = 4
        Me.ReadMemory.Tag = "Res85_MemoryRead"
        Me.ReadMemory.Text = "*Read Memory"
        Me.ReadMemory.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdRead)
        Me.GroupBox2.Controls.Add(Me.lstMemoryRead)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 149)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(355, 183)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "Res85_MemoryPart"
        Me.GroupBox2.Text = "*Memory part"
        '
        'cmdRead
        '
        Me.cmdRead.Location = New System.Drawing.Point(250, 102)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(84, 23)
        Me.cmdRead.TabIndex = 8
        Me.cmdRead.Tag = "Res11_Button_Read"
        Me.cmdRead.Text = "*Read"
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'lstMemoryRead
        '
        Me.lstMemoryRead.CheckBoxes = True
        Me.lstMemoryRead.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstMemoryRead.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstMemoryRead.Location = New System.Drawing.Point(15, 28)
        Me.lstMemoryRead.Name = "lstMemoryRead"
        Me.lstMemoryRead.Size = New System.Drawing.Size(210, 140)
        Me.lstMemoryRead.TabIndex = 7
        Me.lstMemoryRead.UseCompatibleStateImageBehavior = False
        Me.lstMemoryRead.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 150
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPath)
        Me.GroupBox1.Controls.Add(Me.txtFileName)
        Me.GroupBox1.Controls.Add(Me.cmbTemplate)
        Me.GroupBox1.Controls.Add(Me.cmdPath)
        Me.GroupBox1.Controls.Add(Me.chkOfficial)
        Me.GroupBox1.Controls.Add(Me.cmbDate)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(355, 129)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "Res85_ReadOptions"
        Me.GroupBox1.Text = "*Read options"
        '
        'cmdPath
        '
        Me.cmdPath.Location = New System.Drawing.Point(317, 70)
        Me.cmdPath.Name = "cmdPath"
        Me.cmdPath.Size = New System.Drawing.Size(23, 22)
        Me.cmdPath.TabIndex = 5
        Me.cmdPath.Text = "..."
        Me.cmdPath.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Location = New System.Drawing.Point(90, 71)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(227, 20)
        Me.txtPath.TabIndex = 4
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(90, 45)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(250, 20)
        Me.txtFileName.TabIndex = 3
        '
        'chkOfficial
        '
        Me.chkOfficial.Location = New System.Drawing.Point(90, 101)
        Me.chkOfficial.Name = "chkOfficial"
        Me.chkOfficial.Size = New System.Drawing.Size(161, 22)
        Me.chkOfficial.TabIndex = 6
        Me.chkOfficial.Tag = "Res85_OfficialRead"
        Me.chkOfficial.Text = "*Official reading (Password)"
        Me.chkOfficial.UseVisualStyleBackColor = True
        '
        'cmbDate
        '
        Me.cmbDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.cmbDate.Location = New System.Drawing.Point(250, 19)
        Me.cmbDate.Name = "cmbDate"
        Me.cmbDate.Size = New System.Drawing.Size(90, 20)
        Me.cmbDate.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Tag = "Res85_Template"
        Me.Label1.Text = "*Template:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 18)
        Me.Label4.TabIndex = 2
        Me.Label4.Tag = "Res85_Path"
        Me.Label4.Text = "*Path:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "Res85_File"
        Me.Label2.Text = "*File name:"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(90, 18)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(154, 21)
        Me.cmbTemplate.TabIndex = 1
        '
        'ReadSD
        '
        Me.ReadSD.Location = New System.Drawing.Point(4, 22)
        Me.ReadSD.Name = "ReadSD"
        Me.ReadSD.Size = New System.Drawing.Size(381, 344)
        Me.ReadSD.TabIndex = 2
        Me.ReadSD.Tag = "Res85_MemoryReadSD"
        Me.ReadSD.Text = "*Read SD"
        Me.ReadSD.UseVisualStyleBackColor = True
        '
        'MemoryFormat
        '
        Me.MemoryFormat.Controls.Add(Me.GroupBox4)
        Me.MemoryFormat.Controls.Add(Me.GroupBox3)
        Me.MemoryFormat.Location = New System.Drawing.Point(4, 22)
        Me.MemoryFormat.Name = "MemoryFormat"
        Me.MemoryFormat.Size = New System.Drawing.Size(381, 344)
        Me.MemoryFormat.TabIndex = 3
        Me.MemoryFormat.Tag = "Res85_MemoryFormat"
        Me.MemoryFormat.Text = "*Format"
        Me.MemoryFormat.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdFormat)
        Me.GroupBox4.Controls.Add(Me.lstFormat)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(355, 185)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Tag = "Res85_MemoryPart"
        Me.GroupBox4.Text = "*Memory part"
        '
        'cmdFormat
        '
        Me.cmdFormat.Enabled = False
        Me.cmdFormat.Location = New System.Drawing.Point(246, 104)
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.Size = New System.Drawing.Size(87, 23)
        Me.cmdFormat.TabIndex = 10
        Me.cmdFormat.Tag = "Res11_Button_Format"
        Me.cmdFormat.Text = "*Formatiraj"
        Me.cmdFormat.UseVisualStyleBackColor = True
        '
        'lstFormat
        '
        Me.lstFormat.CheckBoxes = True
        Me.lstFormat.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstFormat.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstFormat.Location = New System.Drawing.Point(15, 28)
        Me.lstFormat.Name = "lstFormat"
        Me.lstFormat.Size = New System.Drawing.Size(210, 140)
        Me.lstFormat.TabIndex = 9
        Me.lstFormat.UseCompatibleStateImageBehavior = False
        Me.lstFormat.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 150
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 204)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(355, 123)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Tag = "Res85_Info"
        Me.GroupBox3.Text = "*Info"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(330, 91)
        Me.Label3.TabIndex = 6
        Me.Label3.Tag = "Res85_FormatInfo"
        Me.Label3.Text = resources.GetString("Label3.Text")
        Me.Label3.UseMnemonic = False
        '
        'MemoryInfo
        '
        Me.MemoryInfo.Controls.Add(Me.lblMemorySize)
        Me.MemoryInfo.Controls.Add(Me.Grid1)
        Me.MemoryInfo.Controls.Add(Me.lblReadingDate)
        Me.MemoryInfo.Location = New System.Drawing.Point(4, 22)
        Me.MemoryInfo.Name = "MemoryInfo"
        Me.MemoryInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.MemoryInfo.Size = New System.Drawing.Size(381, 344)
        Me.MemoryInfo.TabIndex = 1
        Me.MemoryInfo.Tag = "Res85_MemoryInfo"
        Me.MemoryInfo.Text = "*Memory Info"
        Me.MemoryInfo.UseVisualStyleBackColor = True
        '
        'TabControlHidden
        '
        Me.TabControlHidden.Location = New System.Drawing.Point(12, 388)
        Me.TabControlHidden.Name = "TabControlHidden"
        Me.TabControlHidden.SelectedIndex = 0
        Me.TabControlHidden.Size = New System.Drawing.Size(80, 23)
        Me.TabControlHidden.TabIndex = 6
        Me.TabControlHidden.Visible = False
        '
        'frmMemoryInfoRead
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(413, 420)
        Me.Controls.Add(Me.TabControlHidden)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMemoryInfoRead"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res85_Memory"
        Me.Text = "*Memory"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ReadMemory.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MemoryFormat.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.MemoryInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblMemorySize As System.Windows.Forms.Label
    Friend WithEvents lblReadingDate As System.Windows.Forms.Label
    Friend WithEvents Grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents MemoryInfo As System.Windows.Forms.TabPage
    Friend WithEvents ReadSD As System.Windows.Forms.TabPage
    Friend WithEvents MemoryFormat As System.Windows.Forms.TabPage
    Friend WithEvents ReadMemory As System.Windows.Forms.TabPage
    Friend WithEvents cmbDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkOfficial As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lstFormat As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstMemoryRead As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControlHidden As System.Windows.Forms.TabControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdFormat As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdRead As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPath As System.Windows.Forms.Button
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog

End Class
