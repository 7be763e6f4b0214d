<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportData))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtFilePath = New MiQen2.cMyTextBox()
        Me.chkboxOpenExportedFile = New MiQen2.cMyCheckBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.cmbCSVSeparator = New MiQen2.cMyComboBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtFilePath
        '
        resources.ApplyResources(Me.txtFilePath, "txtFilePath")
        Me.txtFilePath.BorderColor = System.Drawing.Color.Empty
        Me.txtFilePath.DefaultText = Nothing
        Me.txtFilePath.HighlightBackColor = System.Drawing.Color.Empty
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'chkboxOpenExportedFile
        '
        resources.ApplyResources(Me.chkboxOpenExportedFile, "chkboxOpenExportedFile")
        Me.chkboxOpenExportedFile.BorderColor = System.Drawing.Color.Empty
        Me.chkboxOpenExportedFile.Checked = True
        Me.chkboxOpenExportedFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkboxOpenExportedFile.DefaultChecked = True
        Me.chkboxOpenExportedFile.HighlightBackColor = System.Drawing.Color.Empty
        Me.chkboxOpenExportedFile.Name = "chkboxOpenExportedFile"
        Me.chkboxOpenExportedFile.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'cmbCSVSeparator
        '
        resources.ApplyResources(Me.cmbCSVSeparator, "cmbCSVSeparator")
        Me.cmbCSVSeparator.BorderColor = System.Drawing.Color.Empty
        Me.cmbCSVSeparator.DefaultText = Nothing
        Me.cmbCSVSeparator.HighlightBackColor = System.Drawing.Color.Empty
        Me.cmbCSVSeparator.Name = "cmbCSVSeparator"
        '
        'frmExportData
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbCSVSeparator)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.chkboxOpenExportedFile)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportData"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkboxOpenExportedFile As cMyCheckBox
    Friend WithEvents txtFilePath As cMyTextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents cmbCSVSeparator As MiQen2.cMyComboBox
End Class
