<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeritve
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMeritve))
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
    Me.lblMeasInfo = New System.Windows.Forms.ToolStripLabel()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
    Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripLbl1 = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
    Me.cmdMeasurements = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
    Me.cmdSimulation = New System.Windows.Forms.ToolStripButton()
    Me.ToolBar = New System.Windows.Forms.ToolStrip()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.ButtonTable = New System.Windows.Forms.ToolStripButton()
    Me.ButtonGraphic = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ButtonRecorder = New System.Windows.Forms.ToolStripButton()
    Me.TimerOnLine = New System.Windows.Forms.Timer(Me.components)
    Me.PopupSimulation = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.PopupGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.TabControlMeas = New System.Windows.Forms.TabControl()
    Me.ImgPopup = New System.Windows.Forms.ImageList(Me.components)
    Me.ToolStrip1.SuspendLayout
    CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
    Me.ToolStrip2.SuspendLayout
    Me.ToolBar.SuspendLayout
    Me.TabControlMeas.SuspendLayout
    Me.SuspendLayout
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3, Me.lblMeasInfo})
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
    Me.ToolStripLabel2.AutoSize = false
    Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"),System.Drawing.Image)
    Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripLabel2.Name = "ToolStripLabel2"
    Me.ToolStripLabel2.Size = New System.Drawing.Size(30, 16)
    Me.ToolStripLabel2.Text = " "
    '
    'ToolStripLabel3
    '
    Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
    Me.ToolStripLabel3.Name = "ToolStripLabel3"
    Me.ToolStripLabel3.Size = New System.Drawing.Size(43, 13)
    Me.ToolStripLabel3.Tag = "Res10_MDI_3"
    Me.ToolStripLabel3.Text = "Meritve"
    '
    'lblMeasInfo
    '
    Me.lblMeasInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.lblMeasInfo.AutoSize = false
    Me.lblMeasInfo.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
    Me.lblMeasInfo.Name = "lblMeasInfo"
    Me.lblMeasInfo.Size = New System.Drawing.Size(100, 13)
    Me.lblMeasInfo.Tag = ""
    Me.lblMeasInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'PictureBox1
    '
    Me.PictureBox1.Location = New System.Drawing.Point(37, 199)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(460, 67)
    Me.PictureBox1.TabIndex = 6
    Me.PictureBox1.TabStop = false
    '
    'ToolStrip2
    '
    Me.ToolStrip2.AutoSize = false
    Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Window
    Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
    Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLbl1, Me.ToolStripLabel5, Me.cmdMeasurements, Me.ToolStripLabel7, Me.cmdSimulation})
    Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
    Me.ToolStrip2.Location = New System.Drawing.Point(60, 40)
    Me.ToolStrip2.Name = "ToolStrip2"
    Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    Me.ToolStrip2.Size = New System.Drawing.Size(396, 165)
    Me.ToolStrip2.TabIndex = 5
    Me.ToolStrip2.Text = "ToolStrip2"
    '
    'ToolStripLabel4
    '
    Me.ToolStripLabel4.Name = "ToolStripLabel4"
    Me.ToolStripLabel4.Size = New System.Drawing.Size(10, 13)
    Me.ToolStripLabel4.Text = " "
    '
    'ToolStripLbl1
    '
    Me.ToolStripLbl1.Font = New System.Drawing.Font("Arial", 11!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic),System.Drawing.FontStyle))
    Me.ToolStripLbl1.Name = "ToolStripLbl1"
    Me.ToolStripLbl1.Size = New System.Drawing.Size(125, 17)
    Me.ToolStripLbl1.Tag = "Res10_MDI_L3"
    Me.ToolStripLbl1.Text = "Kaj želite storiti?"
    '
    'ToolStripLabel5
    '
    Me.ToolStripLabel5.Name = "ToolStripLabel5"
    Me.ToolStripLabel5.Size = New System.Drawing.Size(10, 13)
    Me.ToolStripLabel5.Text = " "
    '
    'cmdMeasurements
    '
    Me.cmdMeasurements.AutoToolTip = false
    Me.cmdMeasurements.Font = New System.Drawing.Font("Tahoma", 13!)
    Me.cmdMeasurements.ForeColor = System.Drawing.Color.CornflowerBlue
    Me.cmdMeasurements.Image = CType(resources.GetObject("cmdMeasurements.Image"),System.Drawing.Image)
    Me.cmdMeasurements.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.cmdMeasurements.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.cmdMeasurements.Name = "cmdMeasurements"
    Me.cmdMeasurements.Size = New System.Drawing.Size(162, 36)
    Me.cmdMeasurements.Tag = "Res10_MDI_3_1"
    Me.cmdMeasurements.Text = " Meritve online"
    '
    'ToolStripLabel7
    '
    Me.ToolStripLabel7.Name = "ToolStripLabel7"
    Me.ToolStripLabel7.Size = New System.Drawing.Size(10, 13)
    Me.ToolStripLabel7.Text = " "
    '
    'cmdSimulation
    '
    Me.cmdSimulation.AutoToolTip = false
    Me.cmdSimulation.Font = New System.Drawing.Font("Tahoma", 13!)
    Me.cmdSimulation.ForeColor = System.Drawing.Color.CornflowerBlue
    Me.cmdSimulation.Image = CType(resources.GetObject("cmdSimulation.Image"),System.Drawing.Image)
    Me.cmdSimulation.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.cmdSimulation.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.cmdSimulation.Name = "cmdSimulation"
    Me.cmdSimulation.Size = New System.Drawing.Size(194, 36)
    Me.cmdSimulation.Tag = "Res10_MDI_3_21"
    Me.cmdSimulation.Text = " Simulacija meritev"
    '
    'ToolBar
    '
    Me.ToolBar.BackColor = System.Drawing.Color.Transparent
    Me.ToolBar.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator3, Me.ButtonTable, Me.ButtonGraphic, Me.ToolStripSeparator1, Me.ButtonRecorder})
    Me.ToolBar.Location = New System.Drawing.Point(0, 646)
    Me.ToolBar.Name = "ToolBar"
    Me.ToolBar.ShowItemToolTips = false
    Me.ToolBar.Size = New System.Drawing.Size(992, 25)
    Me.ToolBar.TabIndex = 8
    Me.ToolBar.Text = "ToolStrip3"
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
    '
    'ButtonTable
    '
    Me.ButtonTable.Image = CType(resources.GetObject("ButtonTable.Image"),System.Drawing.Image)
    Me.ButtonTable.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ButtonTable.Name = "ButtonTable"
    Me.ButtonTable.Size = New System.Drawing.Size(84, 22)
    Me.ButtonTable.Tag = "Res10_Meass_Table"
    Me.ButtonTable.Text = "*Table view"
    '
    'ButtonGraphic
    '
    Me.ButtonGraphic.Enabled = false
    Me.ButtonGraphic.Image = CType(resources.GetObject("ButtonGraphic.Image"),System.Drawing.Image)
    Me.ButtonGraphic.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ButtonGraphic.Name = "ButtonGraphic"
    Me.ButtonGraphic.Size = New System.Drawing.Size(94, 22)
    Me.ButtonGraphic.Tag = "Res10_Meass_Graphic"
    Me.ButtonGraphic.Text = "*Graphic view"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
    '
    'ButtonRecorder
    '
    Me.ButtonRecorder.Enabled = false
    Me.ButtonRecorder.Image = CType(resources.GetObject("ButtonRecorder.Image"),System.Drawing.Image)
    Me.ButtonRecorder.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ButtonRecorder.Name = "ButtonRecorder"
    Me.ButtonRecorder.Size = New System.Drawing.Size(77, 22)
    Me.ButtonRecorder.Tag = "Res10_Meass_Recorder"
    Me.ButtonRecorder.Text = "*Recorder"
    '
    'TimerOnLine
    '
    Me.TimerOnLine.Interval = 2000
    '
    'PopupSimulation
    '
    Me.PopupSimulation.Name = "ContextMenuStrip1"
    Me.PopupSimulation.Size = New System.Drawing.Size(61, 4)
    '
    'PopupGrid
    '
    Me.PopupGrid.Name = "ContextMenuStrip1"
    Me.PopupGrid.Size = New System.Drawing.Size(61, 4)
    '
    'TabPage1
    '
    Me.TabPage1.Location = New System.Drawing.Point(4, 4)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(268, 137)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "TabPage1"
    Me.TabPage1.UseVisualStyleBackColor = true
    '
    'TabControlMeas
    '
    Me.TabControlMeas.Alignment = System.Windows.Forms.TabAlignment.Bottom
    Me.TabControlMeas.Controls.Add(Me.TabPage1)
    Me.TabControlMeas.Location = New System.Drawing.Point(622, 164)
    Me.TabControlMeas.Name = "TabControlMeas"
    Me.TabControlMeas.SelectedIndex = 0
    Me.TabControlMeas.Size = New System.Drawing.Size(276, 163)
    Me.TabControlMeas.TabIndex = 9
    Me.TabControlMeas.Visible = false
    '
    'ImgPopup
    '
    Me.ImgPopup.ImageStream = CType(resources.GetObject("ImgPopup.ImageStream"),System.Windows.Forms.ImageListStreamer)
    Me.ImgPopup.TransparentColor = System.Drawing.Color.Magenta
    Me.ImgPopup.Images.SetKeyName(0, "Hold")
    Me.ImgPopup.Images.SetKeyName(1, "RelayON")
    Me.ImgPopup.Images.SetKeyName(2, "RelayOFF")
    Me.ImgPopup.Images.SetKeyName(3, "Reset")
    '
    'frmMeritve
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Window
    Me.ClientSize = New System.Drawing.Size(992, 671)
    Me.ControlBox = false
    Me.Controls.Add(Me.TabControlMeas)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.ToolBar)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.ToolStrip2)
    Me.Name = "frmMeritve"
    Me.Tag = ""
    Me.ToolStrip1.ResumeLayout(false)
    Me.ToolStrip1.PerformLayout
    CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
    Me.ToolStrip2.ResumeLayout(false)
    Me.ToolStrip2.PerformLayout
    Me.ToolBar.ResumeLayout(false)
    Me.ToolBar.PerformLayout
    Me.TabControlMeas.ResumeLayout(false)
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLbl1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdMeasurements As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdSimulation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonGraphic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonRecorder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerOnLine As System.Windows.Forms.Timer
    Friend WithEvents lblMeasInfo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PopupSimulation As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PopupGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControlMeas As System.Windows.Forms.TabControl
    Friend WithEvents ImgPopup As System.Windows.Forms.ImageList
End Class
