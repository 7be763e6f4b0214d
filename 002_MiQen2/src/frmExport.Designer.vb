<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkOpenFile = New System.Windows.Forms.CheckBox()
        Me.cmbTimeZone = New System.Windows.Forms.ComboBox()
        Me.btnPath = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.cmbDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optFilter = New System.Windows.Forms.RadioButton()
        Me.optAllData = New System.Windows.Forms.RadioButton()
        Me.lstPart = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmbDateTo = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkOpenFile)
        Me.GroupBox1.Controls.Add(Me.cmbTimeZone)
        Me.GroupBox1.Controls.Add(Me.btnPath)
        Me.GroupBox1.Controls.Add(Me.txtPath)
        Me.GroupBox1.Controls.Add(Me.txtFileName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbTemplate)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(355, 133)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "Res24_Export_File"
        Me.GroupBox1.Text = "*File"
        '
        'chkOpenFile
        '
        Me.chkOpenFile.AutoSize = True
        Me.chkOpenFile.Location = New System.Drawing.Point(97, 103)
        Me.chkOpenFile.Name = "chkOpenFile"
        Me.chkOpenFile.Size = New System.Drawing.Size(116, 17)
        Me.chkOpenFile.TabIndex = 5
        Me.chkOpenFile.Tag = "Res24_Export_OpenFile"
        Me.chkOpenFile.Text = "*Open exported file"
        Me.chkOpenFile.UseVisualStyleBackColor = True
        '
        'cmbTimeZone
        '
        Me.cmbTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeZone.FormattingEnabled = True
        Me.cmbTimeZone.Location = New System.Drawing.Point(97, 101)
        Me.cmbTimeZone.Name = "cmbTimeZone"
        Me.cmbTimeZone.Size = New System.Drawing.Size(243, 21)
        Me.cmbTimeZone.TabIndex = 6
        '
        'btnPath
        '
        Me.btnPath.Location = New System.Drawing.Point(317, 70)
        Me.btnPath.Name = "btnPath"
        Me.btnPath.Size = New System.Drawing.Size(23, 22)
        Me.btnPath.TabIndex = 4
        Me.btnPath.Text = "..."
        Me.btnPath.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Location = New System.Drawing.Point(97, 71)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(220, 20)
        Me.txtPath.TabIndex = 3
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(97, 45)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(243, 20)
        Me.txtFileName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Tag = "Res24_Export_ExportTo"
        Me.Label1.Text = "*Export to:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 18)
        Me.Label3.TabIndex = 2
        Me.Label3.Tag = "Res85_Path"
        Me.Label3.Text = "*Path:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 18)
        Me.Label4.TabIndex = 2
        Me.Label4.Tag = "Res24_Export_TimeZone"
        Me.Label4.Text = "*Time zone:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "Res85_File"
        Me.Label2.Text = "*File name:"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(97, 18)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(243, 21)
        Me.cmbTemplate.TabIndex = 1
        '
        'cmbDateFrom
        '
        Me.cmbDateFrom.Enabled = False
        Me.cmbDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.cmbDateFrom.Location = New System.Drawing.Point(231, 95)
        Me.cmbDateFrom.Name = "cmbDateFrom"
        Me.cmbDateFrom.Size = New System.Drawing.Size(100, 20)
        Me.cmbDateFrom.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optFilter)
        Me.GroupBox2.Controls.Add(Me.optAllData)
        Me.GroupBox2.Controls.Add(Me.lstPart)
        Me.GroupBox2.Controls.Add(Me.cmbDateTo)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.cmbDateFrom)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(355, 183)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "Res24_Export_Data"
        Me.GroupBox2.Text = "*Data"
        '
        'optFilter
        '
        Me.optFilter.AutoSize = True
        Me.optFilter.Location = New System.Drawing.Point(231, 52)
        Me.optFilter.Name = "optFilter"
        Me.optFilter.Size = New System.Drawing.Size(51, 17)
        Me.optFilter.TabIndex = 8
        Me.optFilter.TabStop = True
        Me.optFilter.Tag = "Res23_Filter"
        Me.optFilter.Text = "*Filter"
        Me.optFilter.UseVisualStyleBackColor = True
        '
        'optAllData
        '
        Me.optAllData.AutoSize = True
        Me.optAllData.Location = New System.Drawing.Point(231, 29)
        Me.optAllData.Name = "optAllData"
        Me.optAllData.Size = New System.Drawing.Size(66, 17)
        Me.optAllData.TabIndex = 7
        Me.optAllData.TabStop = True
        Me.optAllData.Tag = "Res24_Export_AllData"
        Me.optAllData.Text = "*All Data"
        Me.optAllData.UseVisualStyleBackColor = True
        '
        'lstPart
        '
        Me.lstPart.CheckBoxes = True
        Me.lstPart.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstPart.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstPart.Location = New System.Drawing.Point(18, 25)
        Me.lstPart.Name = "lstPart"
        Me.lstPart.Size = New System.Drawing.Size(189, 140)
        Me.lstPart.TabIndex = 6
        Me.lstPart.UseCompatibleStateImageBehavior = False
        Me.lstPart.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 150
        '
        'cmbDateTo
        '
        Me.cmbDateTo.Enabled = False
        Me.cmbDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.cmbDateTo.Location = New System.Drawing.Point(231, 137)
        Me.cmbDateTo.Name = "cmbDateTo"
        Me.cmbDateTo.Size = New System.Drawing.Size(100, 20)
        Me.cmbDateTo.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(228, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Tag = "Res24_Export_ToDate"
        Me.Label6.Text = "*To Date:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Location = New System.Drawing.Point(228, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Tag = "Res24_Export_FromDate"
        Me.Label5.Text = "*From date:"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(209, 343)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(76, 23)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Tag = "Res11_Button_12"
        Me.btnExport.Text = "*Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(291, 343)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(76, 23)
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Tag = "Res11_Button_03"
        Me.Cancel_Button.Text = "*Close"
        '
        'frmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(380, 375)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res24_Export_DataExport"
        Me.Text = "*Data Export"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPath As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents cmbDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstPart As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents optFilter As System.Windows.Forms.RadioButton
    Friend WithEvents optAllData As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkOpenFile As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTimeZone As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
