<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNastavitve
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNastavitve))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.lblSettInfo = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdReadSett = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdOpenSett = New System.Windows.Forms.ToolStripButton()
        Me.PictureToolStrip = New System.Windows.Forms.PictureBox()
        Me.ImgTreeNodes = New System.Windows.Forms.ImageList(Me.components)
        Me.Tree1 = New System.Windows.Forms.TreeView()
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.Grid1 = New System.Windows.Forms.DataGridView()
        Me.Nastavitev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vrednost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InfoText = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.InfoLink = New System.Windows.Forms.LinkLabel()
        Me.picJumpers = New System.Windows.Forms.PictureBox()
        Me.lblJumpers = New System.Windows.Forms.Label()
        Me.lblMinMaxPwd = New System.Windows.Forms.Label()
        Me.InfoName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.InfoPicture = New System.Windows.Forms.PictureBox()
        Me.Frame_EditCmb = New System.Windows.Forms.Panel()
        Me.EditCmb = New System.Windows.Forms.ComboBox()
        Me.Frame_EditCmbText = New System.Windows.Forms.Panel()
        Me.EditCmbText = New System.Windows.Forms.ComboBox()
        Me.EditCmd = New System.Windows.Forms.Button()
        Me.EditTxt = New System.Windows.Forms.TextBox()
        Me.TipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.PopupMnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.imgJumpers = New System.Windows.Forms.ImageList(Me.components)
        Me.StartTreeClick = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.PictureToolStrip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picJumpers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InfoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame_EditCmb.SuspendLayout()
        Me.Frame_EditCmbText.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3, Me.lblSettInfo})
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
        Me.ToolStripLabel3.Size = New System.Drawing.Size(59, 13)
        Me.ToolStripLabel3.Tag = "Res10_MDI_2"
        Me.ToolStripLabel3.Text = "Nastavitve"
        Me.ToolStripLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSettInfo
        '
        Me.lblSettInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblSettInfo.AutoSize = False
        Me.lblSettInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblSettInfo.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.lblSettInfo.Name = "lblSettInfo"
        Me.lblSettInfo.Size = New System.Drawing.Size(100, 13)
        Me.lblSettInfo.Text = " "
        Me.lblSettInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLabel6, Me.ToolStripLabel5, Me.cmdReadSett, Me.ToolStripLabel7, Me.cmdOpenSett})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip2.Location = New System.Drawing.Point(60, 40)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(491, 268)
        Me.ToolStrip2.TabIndex = 3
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
        'cmdReadSett
        '
        Me.cmdReadSett.AutoToolTip = False
        Me.cmdReadSett.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.cmdReadSett.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdReadSett.Image = CType(resources.GetObject("cmdReadSett.Image"), System.Drawing.Image)
        Me.cmdReadSett.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdReadSett.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReadSett.Name = "cmdReadSett"
        Me.cmdReadSett.Size = New System.Drawing.Size(267, 36)
        Me.cmdReadSett.Tag = "Res10_MDI_2_1"
        Me.cmdReadSett.Text = "Prebrati nastavitve merilnika"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel7.Text = " "
        '
        'cmdOpenSett
        '
        Me.cmdOpenSett.AutoToolTip = False
        Me.cmdOpenSett.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.cmdOpenSett.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdOpenSett.Image = CType(resources.GetObject("cmdOpenSett.Image"), System.Drawing.Image)
        Me.cmdOpenSett.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpenSett.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpenSett.Name = "cmdOpenSett"
        Me.cmdOpenSett.Size = New System.Drawing.Size(281, 36)
        Me.cmdOpenSett.Tag = "Res10_MDI_2_2"
        Me.cmdOpenSett.Text = "Odpreti nastavitve iz datoteke"
        '
        'PictureToolStrip
        '
        Me.PictureToolStrip.Location = New System.Drawing.Point(29, 275)
        Me.PictureToolStrip.Name = "PictureToolStrip"
        Me.PictureToolStrip.Size = New System.Drawing.Size(951, 232)
        Me.PictureToolStrip.TabIndex = 4
        Me.PictureToolStrip.TabStop = False
        '
        'ImgTreeNodes
        '
        Me.ImgTreeNodes.ImageStream = CType(resources.GetObject("ImgTreeNodes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeNodes.TransparentColor = System.Drawing.Color.Magenta
        Me.ImgTreeNodes.Images.SetKeyName(0, "General")
        Me.ImgTreeNodes.Images.SetKeyName(1, "Connect")
        Me.ImgTreeNodes.Images.SetKeyName(2, "Comm")
        Me.ImgTreeNodes.Images.SetKeyName(3, "Push")
        Me.ImgTreeNodes.Images.SetKeyName(4, "Display")
        Me.ImgTreeNodes.Images.SetKeyName(5, "Security")
        Me.ImgTreeNodes.Images.SetKeyName(6, "DateTime")
        Me.ImgTreeNodes.Images.SetKeyName(7, "Energy")
        Me.ImgTreeNodes.Images.SetKeyName(8, "Pointer")
        Me.ImgTreeNodes.Images.SetKeyName(9, "Counter")
        Me.ImgTreeNodes.Images.SetKeyName(10, "Holidays")
        Me.ImgTreeNodes.Images.SetKeyName(11, "IO")
        Me.ImgTreeNodes.Images.SetKeyName(12, "IOmodule")
        Me.ImgTreeNodes.Images.SetKeyName(13, "Extender")
        Me.ImgTreeNodes.Images.SetKeyName(14, "Alarm1")
        Me.ImgTreeNodes.Images.SetKeyName(15, "Alarm")
        Me.ImgTreeNodes.Images.SetKeyName(16, "AlarmGroup")
        Me.ImgTreeNodes.Images.SetKeyName(17, "Memory")
        Me.ImgTreeNodes.Images.SetKeyName(18, "Recorder")
        Me.ImgTreeNodes.Images.SetKeyName(19, "Quality")
        Me.ImgTreeNodes.Images.SetKeyName(20, "Q_VarF")
        Me.ImgTreeNodes.Images.SetKeyName(21, "Q_VarV")
        Me.ImgTreeNodes.Images.SetKeyName(22, "Q_InterHar")
        Me.ImgTreeNodes.Images.SetKeyName(23, "Q_Events")
        Me.ImgTreeNodes.Images.SetKeyName(24, "Q_Changes")
        Me.ImgTreeNodes.Images.SetKeyName(25, "Q_Harmonics")
        Me.ImgTreeNodes.Images.SetKeyName(26, "Reset")
        Me.ImgTreeNodes.Images.SetKeyName(27, "Sensor")
        Me.ImgTreeNodes.Images.SetKeyName(28, "UserF")
        Me.ImgTreeNodes.Images.SetKeyName(29, "SD_Memory")
        Me.ImgTreeNodes.Images.SetKeyName(30, "SD_Triggers")
        Me.ImgTreeNodes.Images.SetKeyName(31, "SD_LogicInput")
        Me.ImgTreeNodes.Images.SetKeyName(32, "SD_Trig_Event")
        Me.ImgTreeNodes.Images.SetKeyName(33, "SD_Trig_Tran")
        Me.ImgTreeNodes.Images.SetKeyName(34, "SD_Trig_Exter")
        Me.ImgTreeNodes.Images.SetKeyName(35, "SD_Trig_Ether")
        Me.ImgTreeNodes.Images.SetKeyName(36, "SD_Trig_Digit")
        Me.ImgTreeNodes.Images.SetKeyName(37, "SD_CombTrigg")
        Me.ImgTreeNodes.Images.SetKeyName(38, "SD_Recorders")
        Me.ImgTreeNodes.Images.SetKeyName(39, "SD_Wav_Rec")
        Me.ImgTreeNodes.Images.SetKeyName(40, "SD_Tran_Rec")
        Me.ImgTreeNodes.Images.SetKeyName(41, "SD_Dist_Rec")
        Me.ImgTreeNodes.Images.SetKeyName(42, "SD_PQ_Rec")
        Me.ImgTreeNodes.Images.SetKeyName(43, "SD_Trend_Rec")
        Me.ImgTreeNodes.Images.SetKeyName(44, "SD_Trend_Rec1")
        '
        'Tree1
        '
        Me.Tree1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Tree1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Tree1.HideSelection = False
        Me.Tree1.HotTracking = True
        Me.Tree1.ImageIndex = 0
        Me.Tree1.ImageList = Me.ImgTreeNodes
        Me.Tree1.Location = New System.Drawing.Point(0, 19)
        Me.Tree1.Name = "Tree1"
        Me.Tree1.SelectedImageIndex = 0
        Me.Tree1.Size = New System.Drawing.Size(270, 647)
        Me.Tree1.TabIndex = 5
        Me.Tree1.TabStop = False
        Me.Tree1.Visible = False
        '
        'Split1
        '
        Me.Split1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Split1.Location = New System.Drawing.Point(270, 19)
        Me.Split1.Name = "Split1"
        Me.Split1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.Grid1)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Split1.Panel2.Controls.Add(Me.InfoText)
        Me.Split1.Panel2.Controls.Add(Me.Panel1)
        Me.Split1.Panel2.Controls.Add(Me.Label1)
        Me.Split1.Panel2.Controls.Add(Me.InfoPicture)
        Me.Split1.Size = New System.Drawing.Size(547, 647)
        Me.Split1.SplitterDistance = 542
        Me.Split1.TabIndex = 7
        Me.Split1.TabStop = False
        Me.Split1.Visible = False
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AllowUserToResizeColumns = False
        Me.Grid1.AllowUserToResizeRows = False
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Grid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.Grid1.ColumnHeadersHeight = 22
        Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Grid1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Nastavitev, Me.Vrednost})
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Grid1.Location = New System.Drawing.Point(0, 0)
        Me.Grid1.MultiSelect = False
        Me.Grid1.Name = "Grid1"
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Grid1.RowTemplate.Height = 20
        Me.Grid1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Grid1.ShowCellErrors = False
        Me.Grid1.ShowCellToolTips = False
        Me.Grid1.ShowEditingIcon = False
        Me.Grid1.ShowRowErrors = False
        Me.Grid1.Size = New System.Drawing.Size(543, 538)
        Me.Grid1.StandardTab = True
        Me.Grid1.TabIndex = 1
        Me.Grid1.TabStop = False
        '
        'Nastavitev
        '
        Me.Nastavitev.Frozen = True
        Me.Nastavitev.HeaderText = "Nastavitev"
        Me.Nastavitev.Name = "Nastavitev"
        Me.Nastavitev.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Nastavitev.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nastavitev.Width = 250
        '
        'Vrednost
        '
        Me.Vrednost.HeaderText = "Vrednost"
        Me.Vrednost.Name = "Vrednost"
        Me.Vrednost.ReadOnly = True
        Me.Vrednost.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Vrednost.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Vrednost.Width = 250
        '
        'InfoText
        '
        Me.InfoText.BackColor = System.Drawing.SystemColors.Control
        Me.InfoText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoText.Location = New System.Drawing.Point(30, 29)
        Me.InfoText.Name = "InfoText"
        Me.InfoText.Size = New System.Drawing.Size(513, 68)
        Me.InfoText.TabIndex = 20
        Me.InfoText.Text = "Info Text ..."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.InfoLink)
        Me.Panel1.Controls.Add(Me.picJumpers)
        Me.Panel1.Controls.Add(Me.lblJumpers)
        Me.Panel1.Controls.Add(Me.lblMinMaxPwd)
        Me.Panel1.Controls.Add(Me.InfoName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(30, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(513, 21)
        Me.Panel1.TabIndex = 19
        '
        'InfoLink
        '
        Me.InfoLink.ActiveLinkColor = System.Drawing.Color.Blue
        Me.InfoLink.AutoSize = True
        Me.InfoLink.LinkArea = New System.Windows.Forms.LinkArea(3, 20)
        Me.InfoLink.Location = New System.Drawing.Point(71, 0)
        Me.InfoLink.Name = "InfoLink"
        Me.InfoLink.Size = New System.Drawing.Size(76, 17)
        Me.InfoLink.TabIndex = 7
        Me.InfoLink.TabStop = True
        Me.InfoLink.Text = ">> Read more"
        Me.InfoLink.UseCompatibleTextRendering = True
        '
        'picJumpers
        '
        Me.picJumpers.BackColor = System.Drawing.SystemColors.Control
        Me.picJumpers.Image = CType(resources.GetObject("picJumpers.Image"), System.Drawing.Image)
        Me.picJumpers.Location = New System.Drawing.Point(238, 0)
        Me.picJumpers.Name = "picJumpers"
        Me.picJumpers.Size = New System.Drawing.Size(60, 17)
        Me.picJumpers.TabIndex = 5
        Me.picJumpers.TabStop = False
        Me.picJumpers.Visible = False
        '
        'lblJumpers
        '
        Me.lblJumpers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblJumpers.Location = New System.Drawing.Point(147, 0)
        Me.lblJumpers.Name = "lblJumpers"
        Me.lblJumpers.Size = New System.Drawing.Size(85, 17)
        Me.lblJumpers.TabIndex = 6
        Me.lblJumpers.Tag = "Res50_AnOutput_Jumpers"
        Me.lblJumpers.Text = "*Kratkostičniki:"
        Me.lblJumpers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblJumpers.Visible = False
        '
        'lblMinMaxPwd
        '
        Me.lblMinMaxPwd.AutoSize = True
        Me.lblMinMaxPwd.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblMinMaxPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMinMaxPwd.Location = New System.Drawing.Point(330, 0)
        Me.lblMinMaxPwd.Name = "lblMinMaxPwd"
        Me.lblMinMaxPwd.Size = New System.Drawing.Size(183, 13)
        Me.lblMinMaxPwd.TabIndex = 4
        Me.lblMinMaxPwd.Text = "Min: 0     Max: 1500    Password: 2    "
        Me.lblMinMaxPwd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'InfoName
        '
        Me.InfoName.AutoSize = True
        Me.InfoName.Dock = System.Windows.Forms.DockStyle.Left
        Me.InfoName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.InfoName.Location = New System.Drawing.Point(0, 0)
        Me.InfoName.Name = "InfoName"
        Me.InfoName.Size = New System.Drawing.Size(65, 13)
        Me.InfoName.TabIndex = 3
        Me.InfoName.Text = "Info Name"
        Me.InfoName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(30, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(513, 8)
        Me.Label1.TabIndex = 1
        '
        'InfoPicture
        '
        Me.InfoPicture.Dock = System.Windows.Forms.DockStyle.Left
        Me.InfoPicture.ErrorImage = CType(resources.GetObject("InfoPicture.ErrorImage"), System.Drawing.Image)
        Me.InfoPicture.Image = CType(resources.GetObject("InfoPicture.Image"), System.Drawing.Image)
        Me.InfoPicture.Location = New System.Drawing.Point(0, 0)
        Me.InfoPicture.Name = "InfoPicture"
        Me.InfoPicture.Size = New System.Drawing.Size(30, 97)
        Me.InfoPicture.TabIndex = 0
        Me.InfoPicture.TabStop = False
        '
        'Frame_EditCmb
        '
        Me.Frame_EditCmb.Controls.Add(Me.EditCmb)
        Me.Frame_EditCmb.Location = New System.Drawing.Point(794, 383)
        Me.Frame_EditCmb.Name = "Frame_EditCmb"
        Me.Frame_EditCmb.Size = New System.Drawing.Size(167, 17)
        Me.Frame_EditCmb.TabIndex = 16
        '
        'EditCmb
        '
        Me.EditCmb.BackColor = System.Drawing.SystemColors.Window
        Me.EditCmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EditCmb.FormattingEnabled = True
        Me.EditCmb.Location = New System.Drawing.Point(-1, -2)
        Me.EditCmb.Name = "EditCmb"
        Me.EditCmb.Size = New System.Drawing.Size(149, 21)
        Me.EditCmb.TabIndex = 1
        Me.EditCmb.TabStop = False
        '
        'Frame_EditCmbText
        '
        Me.Frame_EditCmbText.Controls.Add(Me.EditCmbText)
        Me.Frame_EditCmbText.Location = New System.Drawing.Point(794, 414)
        Me.Frame_EditCmbText.Name = "Frame_EditCmbText"
        Me.Frame_EditCmbText.Size = New System.Drawing.Size(167, 17)
        Me.Frame_EditCmbText.TabIndex = 15
        '
        'EditCmbText
        '
        Me.EditCmbText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.EditCmbText.BackColor = System.Drawing.SystemColors.Window
        Me.EditCmbText.DropDownWidth = 149
        Me.EditCmbText.FormattingEnabled = True
        Me.EditCmbText.Location = New System.Drawing.Point(-1, -2)
        Me.EditCmbText.Name = "EditCmbText"
        Me.EditCmbText.Size = New System.Drawing.Size(149, 21)
        Me.EditCmbText.TabIndex = 6
        Me.EditCmbText.TabStop = False
        '
        'EditCmd
        '
        Me.EditCmd.BackColor = System.Drawing.SystemColors.Window
        Me.EditCmd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.EditCmd.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.EditCmd.Location = New System.Drawing.Point(942, 439)
        Me.EditCmd.Name = "EditCmd"
        Me.EditCmd.Size = New System.Drawing.Size(19, 19)
        Me.EditCmd.TabIndex = 18
        Me.EditCmd.Text = "..."
        Me.EditCmd.UseVisualStyleBackColor = False
        '
        'EditTxt
        '
        Me.EditTxt.Location = New System.Drawing.Point(823, 439)
        Me.EditTxt.MaximumSize = New System.Drawing.Size(1000, 16)
        Me.EditTxt.MinimumSize = New System.Drawing.Size(100, 16)
        Me.EditTxt.Name = "EditTxt"
        Me.EditTxt.Size = New System.Drawing.Size(100, 20)
        Me.EditTxt.TabIndex = 17
        Me.EditTxt.TabStop = False
        '
        'TipInfo
        '
        Me.TipInfo.IsBalloon = True
        '
        'PopupMnu
        '
        Me.PopupMnu.BackColor = System.Drawing.SystemColors.Window
        Me.PopupMnu.Name = "PopupMnu"
        Me.PopupMnu.ShowItemToolTips = False
        Me.PopupMnu.Size = New System.Drawing.Size(61, 4)
        '
        'imgJumpers
        '
        Me.imgJumpers.ImageStream = CType(resources.GetObject("imgJumpers.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgJumpers.TransparentColor = System.Drawing.Color.Magenta
        Me.imgJumpers.Images.SetKeyName(0, "Pos0")
        Me.imgJumpers.Images.SetKeyName(1, "Pos1")
        Me.imgJumpers.Images.SetKeyName(2, "Pos2")
        '
        'StartTreeClick
        '
        Me.StartTreeClick.Interval = 1
        '
        'frmNastavitve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(992, 666)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureToolStrip)
        Me.Controls.Add(Me.EditCmd)
        Me.Controls.Add(Me.EditTxt)
        Me.Controls.Add(Me.Frame_EditCmb)
        Me.Controls.Add(Me.Frame_EditCmbText)
        Me.Controls.Add(Me.Split1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.Tree1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmNastavitve"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.PictureToolStrip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.ResumeLayout(False)
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picJumpers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InfoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame_EditCmb.ResumeLayout(False)
        Me.Frame_EditCmbText.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdReadSett As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdOpenSett As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureToolStrip As System.Windows.Forms.PictureBox
    Friend WithEvents ImgTreeNodes As System.Windows.Forms.ImageList
    Friend WithEvents lblSettInfo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Tree1 As System.Windows.Forms.TreeView
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Nastavitev As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vrednost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Frame_EditCmb As System.Windows.Forms.Panel
    Friend WithEvents EditCmb As System.Windows.Forms.ComboBox
    Friend WithEvents Frame_EditCmbText As System.Windows.Forms.Panel
    Friend WithEvents EditCmbText As System.Windows.Forms.ComboBox
    Friend WithEvents EditCmd As System.Windows.Forms.Button
    Friend WithEvents EditTxt As System.Windows.Forms.TextBox
    Friend WithEvents InfoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents InfoName As System.Windows.Forms.Label
    Friend WithEvents InfoText As System.Windows.Forms.Label
    Friend WithEvents lblMinMaxPwd As System.Windows.Forms.Label
    Friend WithEvents TipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents PopupMnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents imgJumpers As System.Windows.Forms.ImageList
    Friend WithEvents picJumpers As System.Windows.Forms.PictureBox
    Friend WithEvents lblJumpers As System.Windows.Forms.Label
    Friend WithEvents StartTreeClick As System.Windows.Forms.Timer
    Friend WithEvents InfoLink As System.Windows.Forms.LinkLabel

End Class
