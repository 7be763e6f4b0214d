<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnalize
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnalize))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.lblInfo = New System.Windows.Forms.ToolStripLabel()
        Me.PictureToolStrip = New System.Windows.Forms.PictureBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdRead = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdOpenMMC = New System.Windows.Forms.ToolStripButton()
        Me.TabControlAnalyzis = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PictureToolStrip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.TabControlAnalyzis.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3, Me.lblInfo})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(992, 19)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(0, 0)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(30, 16)
        Me.ToolStripLabel2.Text = " "
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(41, 13)
        Me.ToolStripLabel3.Tag = "Res10_MDI_4"
        Me.ToolStripLabel3.Text = "Analize"
        '
        'lblInfo
        '
        Me.lblInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblInfo.AutoSize = False
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(100, 13)
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureToolStrip
        '
        Me.PictureToolStrip.Location = New System.Drawing.Point(23, 295)
        Me.PictureToolStrip.Name = "PictureToolStrip"
        Me.PictureToolStrip.Size = New System.Drawing.Size(557, 38)
        Me.PictureToolStrip.TabIndex = 6
        Me.PictureToolStrip.TabStop = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLabel6, Me.ToolStripLabel5, Me.cmdRead, Me.ToolStripLabel7, Me.cmdOpen, Me.ToolStripLabel8, Me.cmdOpenMMC})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip2.Location = New System.Drawing.Point(60, 40)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(491, 268)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel4.Text = " "
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Arial", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(125, 17)
        Me.ToolStripLabel6.Tag = "Res10_MDI_L3"
        Me.ToolStripLabel6.Text = "Kaj želite storiti?"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel5.Text = " "
        '
        'cmdRead
        '
        Me.cmdRead.AutoToolTip = False
        Me.cmdRead.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.cmdRead.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdRead.Image = CType(resources.GetObject("cmdRead.Image"), System.Drawing.Image)
        Me.cmdRead.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdRead.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(251, 36)
        Me.cmdRead.Tag = "Res10_MDI_4_1"
        Me.cmdRead.Text = "Prebrati podatke merilnika"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel7.Text = " "
        '
        'cmdOpen
        '
        Me.cmdOpen.AutoToolTip = False
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.cmdOpen.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(265, 36)
        Me.cmdOpen.Tag = "Res10_MDI_4_2"
        Me.cmdOpen.Text = "Odpreti podatke iz datoteke"
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel8.Text = " "
        '
        'cmdOpenMMC
        '
        Me.cmdOpenMMC.AutoToolTip = False
        Me.cmdOpenMMC.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.cmdOpenMMC.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdOpenMMC.Image = CType(resources.GetObject("cmdOpenMMC.Image"), System.Drawing.Image)
        Me.cmdOpenMMC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpenMMC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpenMMC.Name = "cmdOpenMMC"
        Me.cmdOpenMMC.Size = New System.Drawing.Size(231, 36)
        Me.cmdOpenMMC.Tag = "Res10_MDI_4_3"
        Me.cmdOpenMMC.Text = "Uvoziti podatke iz MMC"
        '
        'TabControlAnalyzis
        '
        Me.TabControlAnalyzis.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControlAnalyzis.Controls.Add(Me.TabPage1)
        Me.TabControlAnalyzis.Location = New System.Drawing.Point(654, 295)
        Me.TabControlAnalyzis.Name = "TabControlAnalyzis"
        Me.TabControlAnalyzis.SelectedIndex = 0
        Me.TabControlAnalyzis.Size = New System.Drawing.Size(276, 163)
        Me.TabControlAnalyzis.TabIndex = 10
        Me.TabControlAnalyzis.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(268, 137)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'frmAnalize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(992, 666)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControlAnalyzis)
        Me.Controls.Add(Me.PictureToolStrip)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmAnalize"
        Me.Tag = ""
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PictureToolStrip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabControlAnalyzis.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PictureToolStrip As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdRead As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdOpenMMC As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblInfo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TabControlAnalyzis As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
End Class
