<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMemoryDivision
    Inherits System.Windows.Forms.Form

    'Form je preglasil metodo Dispose, da bi formo počistil po tem, ko se zapre.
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

    'Zahtevano s strani Windows Form Designerja.
    Private components As System.ComponentModel.IContainer

    'OPOMBA: naslednji postopek je zahtevan s strani Windows Form Designerja
    'Lahko ga spremenite z uporabo Windows Form Designerja.  
    'Ne spreminjajte ga z uporabo urejevalnika kode.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea
        Dim DGVCS_A As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_B As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_C As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_D As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_E As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_F As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_G As System.Windows.Forms.DataGridViewCellStyle
        Dim DGVCS_H As System.Windows.Forms.DataGridViewCellStyle
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 10.0R)
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 10.0R)
        Dim DataPoint3 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0.0R, 10.0R)
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        DGVCS_A = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_B = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_C = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_D = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_E = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_F = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_G = New System.Windows.Forms.DataGridViewCellStyle
        DGVCS_H = New System.Windows.Forms.DataGridViewCellStyle
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMemorySize = New System.Windows.Forms.Label
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart
        Me.Grid1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UpDown1 = New System.Windows.Forms.NumericUpDown
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.CausesValidation = False
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(274, 257)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(274, 228)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'cmdDefault
        '
        Me.cmdDefault.Location = New System.Drawing.Point(275, 182)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(74, 23)
        Me.cmdDefault.TabIndex = 1
        Me.cmdDefault.Tag = "Res11_Button_14"
        Me.cmdDefault.Text = "*Default"
        Me.cmdDefault.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Tag = "Res33_Memory_Available"
        Me.Label1.Text = "*Razpoložljiv pomnilnik:"
        '
        'lblMemorySize
        '
        Me.lblMemorySize.AutoSize = True
        Me.lblMemorySize.Location = New System.Drawing.Point(148, 13)
        Me.lblMemorySize.Name = "lblMemorySize"
        Me.lblMemorySize.Size = New System.Drawing.Size(21, 13)
        Me.lblMemorySize.TabIndex = 6
        Me.lblMemorySize.Text = "KB"
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.SystemColors.ControlLight
        ChartArea2.Area3DStyle.Enable3D = True
        ChartArea2.BackColor = System.Drawing.SystemColors.ControlLight
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Legend2.Alignment = System.Drawing.StringAlignment.Center
        Legend2.BackColor = System.Drawing.SystemColors.ControlLight
        Legend2.Name = "Legend1"
        Legend2.TableStyle = System.Windows.Forms.DataVisualization.Charting.LegendTableStyle.Tall
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(27, 182)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pie
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Series2.Points.Add(DataPoint1)
        Series2.Points.Add(DataPoint2)
        Series2.Points.Add(DataPoint3)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(211, 112)
        Me.Chart1.TabIndex = 4
        Me.Chart1.TabStop = False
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
        DGVCS_A.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DGVCS_A.BackColor = System.Drawing.SystemColors.Control
        DGVCS_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DGVCS_A.ForeColor = System.Drawing.SystemColors.WindowText
        DGVCS_A.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DGVCS_A.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DGVCS_A.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid1.ColumnHeadersDefaultCellStyle = DGVCS_A
        Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column3, Me.Column2, Me.Column4, Me.Column5})
        DGVCS_B.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DGVCS_B.BackColor = System.Drawing.SystemColors.Window
        DGVCS_B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DGVCS_B.ForeColor = System.Drawing.SystemColors.ControlText
        DGVCS_B.SelectionBackColor = System.Drawing.SystemColors.Window
        DGVCS_B.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DGVCS_B.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid1.DefaultCellStyle = DGVCS_B
        Me.Grid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Grid1.Location = New System.Drawing.Point(15, 40)
        Me.Grid1.MultiSelect = False
        Me.Grid1.Name = "Grid1"
        DGVCS_C.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DGVCS_C.BackColor = System.Drawing.SystemColors.Control
        DGVCS_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DGVCS_C.ForeColor = System.Drawing.SystemColors.WindowText
        DGVCS_C.SelectionBackColor = System.Drawing.SystemColors.Window
        DGVCS_C.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DGVCS_C.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid1.RowHeadersDefaultCellStyle = DGVCS_C
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Grid1.RowTemplate.Height = 20
        Me.Grid1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Grid1.ShowCellErrors = False
        Me.Grid1.ShowCellToolTips = False
        Me.Grid1.ShowEditingIcon = False
        Me.Grid1.ShowRowErrors = False
        Me.Grid1.Size = New System.Drawing.Size(334, 129)
        Me.Grid1.TabIndex = 3
        Me.Grid1.TabStop = False
        '
        'Column1
        '
        DGVCS_D.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column1.DefaultCellStyle = DGVCS_D
        Me.Column1.HeaderText = "*Part"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 65
        '
        'Column3
        '
        DGVCS_E.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DGVCS_E
        Me.Column3.HeaderText = "* %"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 56
        '
        'Column2
        '
        DGVCS_F.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DGVCS_F
        Me.Column2.HeaderText = "*Blocks"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 70
        '
        'Column4
        '
        DGVCS_G.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column4.DefaultCellStyle = DGVCS_G
        Me.Column4.HeaderText = "*Records"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 70
        '
        'Column5
        '
        DGVCS_H.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DGVCS_H
        Me.Column5.HeaderText = "*Capacity"
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 70
        '
        'UpDown1
        '
        Me.UpDown1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpDown1.InterceptArrowKeys = False
        Me.UpDown1.Location = New System.Drawing.Point(334, 18)
        Me.UpDown1.Name = "UpDown1"
        Me.UpDown1.Size = New System.Drawing.Size(15, 16)
        Me.UpDown1.TabIndex = 7
        Me.UpDown1.TabStop = False
        Me.UpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EditMemoryDivision
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(364, 303)
        Me.Controls.Add(Me.UpDown1)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.lblMemorySize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "EditMemoryDivision"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "*MemoryDivision"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cmdDefault As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMemorySize As System.Windows.Forms.Label
    Friend WithEvents Grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UpDown1 As System.Windows.Forms.NumericUpDown
End Class
