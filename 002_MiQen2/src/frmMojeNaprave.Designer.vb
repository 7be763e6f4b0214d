<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMojeNaprave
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMojeNaprave))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGroups = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstDevices = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabPage1 = New System.Windows.Forms.TabControl()
        Me.Files = New System.Windows.Forms.TabPage()
        Me.lstFiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstFileImage = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.StripFolder = New System.Windows.Forms.StatusStrip()
        Me.Label1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnRefreshList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnUp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StripFilter = New System.Windows.Forms.StatusStrip()
        Me.Label2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Filter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.all = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.dd2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.msf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mmc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.pqd = New System.Windows.Forms.ToolStripMenuItem()
        Me.dat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.xls = New System.Windows.Forms.ToolStripMenuItem()
        Me.pdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.FTP = New System.Windows.Forms.TabPage()
        Me.lstFilesFtp = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.StripFtpFilter = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FilterFileFtp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AllFilesFtp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewFilesFtp = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotOnPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterGroupFtp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AllGroupsFtp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TrLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.PQLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.TrgTr = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrgPq = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrgExt = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrgCmb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnSelect = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.StripFtpFolder = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnFtpFolder = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DefaultFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChangeFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnDownloadFtp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StripFtp = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFtpHost = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnRefreshFtp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PopupFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PopupDevices = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PopupFtp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FileWatcher = New System.IO.FileSystemWatcher()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.Files.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StripFolder.SuspendLayout()
        Me.StripFilter.SuspendLayout()
        Me.FTP.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StripFtpFilter.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StripFtpFolder.SuspendLayout()
        Me.StripFtp.SuspendLayout()
        CType(Me.FileWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(896, 19)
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
        Me.ToolStripLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(79, 13)
        Me.ToolStripLabel3.Tag = "Res10_MDI_6"
        Me.ToolStripLabel3.Text = "*Moje naprave"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.btnNew, Me.ToolStripSeparator4, Me.btnEdit, Me.ToolStripSeparator3, Me.btnDelete, Me.ToolStripSeparator2, Me.btnGroups})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 19)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(896, 25)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnNew
        '
        Me.btnNew.AutoToolTip = False
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(58, 22)
        Me.btnNew.Tag = "Res11_Button_New"
        Me.btnNew.Text = "*Nova"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit
        '
        Me.btnEdit.AutoToolTip = False
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(58, 22)
        Me.btnEdit.Tag = "Res11_Button_10"
        Me.btnEdit.Text = "*Uredi"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.AutoToolTip = False
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(61, 22)
        Me.btnDelete.Tag = "Res10_MDI_L23"
        Me.btnDelete.Text = "*Izbriši"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnGroups
        '
        Me.btnGroups.AutoToolTip = False
        Me.btnGroups.Image = CType(resources.GetObject("btnGroups.Image"), System.Drawing.Image)
        Me.btnGroups.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGroups.Name = "btnGroups"
        Me.btnGroups.Size = New System.Drawing.Size(70, 22)
        Me.btnGroups.Tag = "Res11_Button_Groups"
        Me.btnGroups.Text = "*Skupine"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 44)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstDevices)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabPage1)
        Me.SplitContainer1.Size = New System.Drawing.Size(896, 532)
        Me.SplitContainer1.SplitterDistance = 576
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 4
        Me.SplitContainer1.TabStop = False
        Me.SplitContainer1.Visible = False
        '
        'lstDevices
        '
        Me.lstDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstDevices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lstDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDevices.FullRowSelect = True
        Me.lstDevices.HideSelection = False
        Me.lstDevices.Location = New System.Drawing.Point(0, 0)
        Me.lstDevices.MultiSelect = False
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Size = New System.Drawing.Size(572, 528)
        Me.lstDevices.TabIndex = 0
        Me.lstDevices.UseCompatibleStateImageBehavior = False
        Me.lstDevices.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Tag = "Res13_frmDevices_Description"
        Me.ColumnHeader1.Text = "*Description"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "*Location"
        Me.ColumnHeader2.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Tag = "Res13_frmDevices_00"
        Me.ColumnHeader3.Text = "*Device"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Tag = "Res13_frmDevices_SerNo"
        Me.ColumnHeader4.Text = "*Ser.No"
        Me.ColumnHeader4.Width = 70
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.Files)
        Me.tabPage1.Controls.Add(Me.FTP)
        Me.tabPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPage1.Location = New System.Drawing.Point(0, 0)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.SelectedIndex = 0
        Me.tabPage1.Size = New System.Drawing.Size(314, 528)
        Me.tabPage1.TabIndex = 0
        '
        'Files
        '
        Me.Files.Controls.Add(Me.lstFiles)
        Me.Files.Controls.Add(Me.PictureBox1)
        Me.Files.Controls.Add(Me.StripFolder)
        Me.Files.Controls.Add(Me.StripFilter)
        Me.Files.Location = New System.Drawing.Point(4, 22)
        Me.Files.Name = "Files"
        Me.Files.Size = New System.Drawing.Size(306, 502)
        Me.Files.TabIndex = 1
        Me.Files.Tag = "Res16_MyDev_Files"
        Me.Files.Text = "*Files"
        Me.Files.UseVisualStyleBackColor = True
        '
        'lstFiles
        '
        Me.lstFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lstFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFiles.HideSelection = False
        Me.lstFiles.Location = New System.Drawing.Point(0, 27)
        Me.lstFiles.MultiSelect = False
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(306, 453)
        Me.lstFiles.SmallImageList = Me.lstFileImage
        Me.lstFiles.TabIndex = 8
        Me.lstFiles.UseCompatibleStateImageBehavior = False
        Me.lstFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "*Name"
        Me.ColumnHeader7.Width = 150
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "*Date Modified"
        Me.ColumnHeader8.Width = 120
        '
        'lstFileImage
        '
        Me.lstFileImage.ImageStream = CType(resources.GetObject("lstFileImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstFileImage.TransparentColor = System.Drawing.Color.Magenta
        Me.lstFileImage.Images.SetKeyName(0, "Folder")
        Me.lstFileImage.Images.SetKeyName(1, "FolderOpen")
        Me.lstFileImage.Images.SetKeyName(2, "dd2")
        Me.lstFileImage.Images.SetKeyName(3, "msf")
        Me.lstFileImage.Images.SetKeyName(4, "mmc")
        Me.lstFileImage.Images.SetKeyName(5, "pdf")
        Me.lstFileImage.Images.SetKeyName(6, "pqd")
        Me.lstFileImage.Images.SetKeyName(7, "xls")
        Me.lstFileImage.Images.SetKeyName(8, "RefreshList")
        Me.lstFileImage.Images.SetKeyName(9, "DeleteFtp")
        Me.lstFileImage.Images.SetKeyName(10, "SelectAll")
        Me.lstFileImage.Images.SetKeyName(11, "SelectNone")
        Me.lstFileImage.Images.SetKeyName(12, "FileOnPC")
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(306, 5)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'StripFolder
        '
        Me.StripFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StripFolder.Dock = System.Windows.Forms.DockStyle.Top
        Me.StripFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Label1, Me.lblFolder, Me.ToolStripStatusLabel2, Me.btnRefreshList, Me.btnUp})
        Me.StripFolder.Location = New System.Drawing.Point(0, 0)
        Me.StripFolder.Name = "StripFolder"
        Me.StripFolder.ShowItemToolTips = True
        Me.StripFolder.Size = New System.Drawing.Size(306, 22)
        Me.StripFolder.SizingGrip = False
        Me.StripFolder.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 17)
        Me.Label1.Tag = "Res16_MyDev_Folder"
        Me.Label1.Text = "*Folder: "
        '
        'lblFolder
        '
        Me.lblFolder.Image = CType(resources.GetObject("lblFolder.Image"), System.Drawing.Image)
        Me.lblFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(16, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(185, 17)
        Me.ToolStripStatusLabel2.Spring = True
        '
        'btnRefreshList
        '
        Me.btnRefreshList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefreshList.Image = CType(resources.GetObject("btnRefreshList.Image"), System.Drawing.Image)
        Me.btnRefreshList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefreshList.Name = "btnRefreshList"
        Me.btnRefreshList.ShowDropDownArrow = False
        Me.btnRefreshList.Size = New System.Drawing.Size(20, 20)
        Me.btnRefreshList.Tag = "Res16_MyDev_RefreshList"
        '
        'btnUp
        '
        Me.btnUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp.Name = "btnUp"
        Me.btnUp.ShowDropDownArrow = False
        Me.btnUp.Size = New System.Drawing.Size(20, 20)
        Me.btnUp.Tag = "Res16_MyDev_LevelUp"
        '
        'StripFilter
        '
        Me.StripFilter.AllowMerge = False
        Me.StripFilter.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StripFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Label2, Me.Filter})
        Me.StripFilter.Location = New System.Drawing.Point(0, 480)
        Me.StripFilter.Name = "StripFilter"
        Me.StripFilter.Size = New System.Drawing.Size(306, 22)
        Me.StripFilter.SizingGrip = False
        Me.StripFilter.TabIndex = 4
        Me.StripFilter.Tag = "Res75_Prefix_All"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 17)
        Me.Label2.Tag = "Res16_MyDev_Filter"
        Me.Label2.Text = "*Filter: "
        '
        'Filter
        '
        Me.Filter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.all, Me.ToolStripSeparator7, Me.dd2, Me.msf, Me.mmc, Me.ToolStripSeparator6, Me.pqd, Me.dat, Me.ToolStripSeparator5, Me.xls, Me.pdf})
        Me.Filter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(86, 20)
        Me.Filter.Tag = "Res16_MyDev_Ext_All"
        Me.Filter.Text = "*All files (*.*)"
        '
        'all
        '
        Me.all.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.all.Name = "all"
        Me.all.Size = New System.Drawing.Size(229, 22)
        Me.all.Tag = "Res16_MyDev_Ext_All"
        Me.all.Text = "*All files (*.*)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(226, 6)
        '
        'dd2
        '
        Me.dd2.Image = CType(resources.GetObject("dd2.Image"), System.Drawing.Image)
        Me.dd2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.dd2.Name = "dd2"
        Me.dd2.Size = New System.Drawing.Size(229, 22)
        Me.dd2.Tag = "Res16_MyDev_Ext_dd2"
        Me.dd2.Text = "*Data files (*.dd2)"
        '
        'msf
        '
        Me.msf.Image = CType(resources.GetObject("msf.Image"), System.Drawing.Image)
        Me.msf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.msf.Name = "msf"
        Me.msf.Size = New System.Drawing.Size(229, 22)
        Me.msf.Tag = "Res16_MyDev_Ext_msf"
        Me.msf.Text = "*Setting files (*.msf)"
        '
        'mmc
        '
        Me.mmc.Image = CType(resources.GetObject("mmc.Image"), System.Drawing.Image)
        Me.mmc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mmc.Name = "mmc"
        Me.mmc.Size = New System.Drawing.Size(229, 22)
        Me.mmc.Tag = "Res16_MyDev_Ext_MMC"
        Me.mmc.Text = "*MMC/SD Files (*.MMC)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(226, 6)
        '
        'pqd
        '
        Me.pqd.Image = CType(resources.GetObject("pqd.Image"), System.Drawing.Image)
        Me.pqd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.pqd.Name = "pqd"
        Me.pqd.Size = New System.Drawing.Size(229, 22)
        Me.pqd.Tag = "Res16_MyDev_Ext_pqd"
        Me.pqd.Text = "*Pqdif files (*.pqd)"
        '
        'dat
        '
        Me.dat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.dat.Name = "dat"
        Me.dat.Size = New System.Drawing.Size(229, 22)
        Me.dat.Tag = "Res16_MyDev_Ext_dat"
        Me.dat.Text = "*Comtrade files (*.cfg; *.dat)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(226, 6)
        '
        'xls
        '
        Me.xls.Image = CType(resources.GetObject("xls.Image"), System.Drawing.Image)
        Me.xls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.xls.Name = "xls"
        Me.xls.Size = New System.Drawing.Size(229, 22)
        Me.xls.Tag = "Res16_MyDev_Ext_xls"
        Me.xls.Text = "*Excel files (*.xls; *.xlsx)"
        '
        'pdf
        '
        Me.pdf.Image = CType(resources.GetObject("pdf.Image"), System.Drawing.Image)
        Me.pdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.pdf.Name = "pdf"
        Me.pdf.Size = New System.Drawing.Size(229, 22)
        Me.pdf.Tag = "Res16_MyDev_Ext_pdf"
        Me.pdf.Text = "*PDF Files (*.pdf)"
        '
        'FTP
        '
        Me.FTP.Controls.Add(Me.lstFilesFtp)
        Me.FTP.Controls.Add(Me.PictureBox3)
        Me.FTP.Controls.Add(Me.StripFtpFilter)
        Me.FTP.Controls.Add(Me.PictureBox2)
        Me.FTP.Controls.Add(Me.StripFtpFolder)
        Me.FTP.Controls.Add(Me.StripFtp)
        Me.FTP.Location = New System.Drawing.Point(4, 22)
        Me.FTP.Name = "FTP"
        Me.FTP.Size = New System.Drawing.Size(306, 502)
        Me.FTP.TabIndex = 2
        Me.FTP.Tag = "Res16_MyDev_FtpDownload"
        Me.FTP.Text = "*FTP Download"
        Me.FTP.UseVisualStyleBackColor = True
        '
        'lstFilesFtp
        '
        Me.lstFilesFtp.CheckBoxes = True
        Me.lstFilesFtp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader9})
        Me.lstFilesFtp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFilesFtp.HideSelection = False
        Me.lstFilesFtp.Location = New System.Drawing.Point(0, 49)
        Me.lstFilesFtp.MultiSelect = False
        Me.lstFilesFtp.Name = "lstFilesFtp"
        Me.lstFilesFtp.OwnerDraw = True
        Me.lstFilesFtp.Size = New System.Drawing.Size(306, 426)
        Me.lstFilesFtp.SmallImageList = Me.lstFileImage
        Me.lstFilesFtp.TabIndex = 12
        Me.lstFilesFtp.Tag = "Res75_Prefix_All"
        Me.lstFilesFtp.UseCompatibleStateImageBehavior = False
        Me.lstFilesFtp.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "*Name"
        Me.ColumnHeader5.Width = 173
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "*Source"
        Me.ColumnHeader6.Width = 95
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "PC"
        Me.ColumnHeader9.Width = 30
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox3.Location = New System.Drawing.Point(0, 475)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(306, 5)
        Me.PictureBox3.TabIndex = 11
        Me.PictureBox3.TabStop = False
        '
        'StripFtpFilter
        '
        Me.StripFtpFilter.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StripFtpFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel7, Me.FilterFileFtp, Me.FilterGroupFtp, Me.ToolStripStatusLabel6, Me.btnSelect})
        Me.StripFtpFilter.Location = New System.Drawing.Point(0, 480)
        Me.StripFtpFilter.Name = "StripFtpFilter"
        Me.StripFtpFilter.ShowItemToolTips = True
        Me.StripFtpFilter.Size = New System.Drawing.Size(306, 22)
        Me.StripFtpFilter.SizingGrip = False
        Me.StripFtpFilter.TabIndex = 10
        Me.StripFtpFilter.Tag = "Res75_Prefix_All"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(41, 17)
        Me.ToolStripStatusLabel7.Tag = "Res16_MyDev_Filter"
        Me.ToolStripStatusLabel7.Text = "*Filter:"
        '
        'FilterFileFtp
        '
        Me.FilterFileFtp.AutoToolTip = False
        Me.FilterFileFtp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllFilesFtp, Me.ToolStripSeparator11, Me.NewFilesFtp, Me.NotOnPC})
        Me.FilterFileFtp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FilterFileFtp.Name = "FilterFileFtp"
        Me.FilterFileFtp.Size = New System.Drawing.Size(59, 20)
        Me.FilterFileFtp.Tag = "Res16_MyDev_Ext_All"
        Me.FilterFileFtp.Text = "*All files"
        '
        'AllFilesFtp
        '
        Me.AllFilesFtp.Name = "AllFilesFtp"
        Me.AllFilesFtp.Size = New System.Drawing.Size(139, 22)
        Me.AllFilesFtp.Tag = "Res16_MyDev_Ext_All"
        Me.AllFilesFtp.Text = "*All files"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(136, 6)
        '
        'NewFilesFtp
        '
        Me.NewFilesFtp.Image = CType(resources.GetObject("NewFilesFtp.Image"), System.Drawing.Image)
        Me.NewFilesFtp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewFilesFtp.Name = "NewFilesFtp"
        Me.NewFilesFtp.Size = New System.Drawing.Size(139, 22)
        Me.NewFilesFtp.Tag = "Res16_MyDev_Ext1_NewFiles"
        Me.NewFilesFtp.Text = "*New files"
        '
        'NotOnPC
        '
        Me.NotOnPC.Image = CType(resources.GetObject("NotOnPC.Image"), System.Drawing.Image)
        Me.NotOnPC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NotOnPC.Name = "NotOnPC"
        Me.NotOnPC.Size = New System.Drawing.Size(139, 22)
        Me.NotOnPC.Tag = "Res16_MyDev_Ext1_NotOnPc"
        Me.NotOnPC.Text = "*Not on PC"
        '
        'FilterGroupFtp
        '
        Me.FilterGroupFtp.AutoToolTip = False
        Me.FilterGroupFtp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllGroupsFtp, Me.ToolStripSeparator10, Me.TrLog, Me.PQLog, Me.ToolStripSeparator8, Me.TrgTr, Me.TrgPq, Me.TrgExt, Me.TrgCmb, Me.ToolStripSeparator9})
        Me.FilterGroupFtp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FilterGroupFtp.Name = "FilterGroupFtp"
        Me.FilterGroupFtp.Size = New System.Drawing.Size(74, 20)
        Me.FilterGroupFtp.Tag = "Res16_MyDev_ExtFtp_AllGroups"
        Me.FilterGroupFtp.Text = "*All Groups"
        '
        'AllGroupsFtp
        '
        Me.AllGroupsFtp.Name = "AllGroupsFtp"
        Me.AllGroupsFtp.Size = New System.Drawing.Size(174, 22)
        Me.AllGroupsFtp.Tag = "Res16_MyDev_ExtFtp_AllGroups"
        Me.AllGroupsFtp.Text = "*All Groups"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(171, 6)
        '
        'TrLog
        '
        Me.TrLog.Image = CType(resources.GetObject("TrLog.Image"), System.Drawing.Image)
        Me.TrLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TrLog.Name = "TrLog"
        Me.TrLog.Size = New System.Drawing.Size(174, 22)
        Me.TrLog.Tag = "Res16_MyDev_ExtFtp_TrLog"
        Me.TrLog.Text = "*Trend logs"
        '
        'PQLog
        '
        Me.PQLog.Image = CType(resources.GetObject("PQLog.Image"), System.Drawing.Image)
        Me.PQLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PQLog.Name = "PQLog"
        Me.PQLog.Size = New System.Drawing.Size(174, 22)
        Me.PQLog.Tag = "Res16_MyDev_ExtFtp_PQLog"
        Me.PQLog.Text = "*PQ logs"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(171, 6)
        '
        'TrgTr
        '
        Me.TrgTr.Image = CType(resources.GetObject("TrgTr.Image"), System.Drawing.Image)
        Me.TrgTr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TrgTr.Name = "TrgTr"
        Me.TrgTr.Size = New System.Drawing.Size(174, 22)
        Me.TrgTr.Tag = "Res16_MyDev_ExtFtp_TrgTr"
        Me.TrgTr.Text = "*Transients"
        '
        'TrgPq
        '
        Me.TrgPq.Image = CType(resources.GetObject("TrgPq.Image"), System.Drawing.Image)
        Me.TrgPq.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TrgPq.Name = "TrgPq"
        Me.TrgPq.Size = New System.Drawing.Size(174, 22)
        Me.TrgPq.Tag = "Res16_MyDev_ExtFtp_TrgPq"
        Me.TrgPq.Text = "*PQ events"
        '
        'TrgExt
        '
        Me.TrgExt.Image = CType(resources.GetObject("TrgExt.Image"), System.Drawing.Image)
        Me.TrgExt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TrgExt.Name = "TrgExt"
        Me.TrgExt.Size = New System.Drawing.Size(174, 22)
        Me.TrgExt.Tag = "Res16_MyDev_ExtFtp_TrgExt"
        Me.TrgExt.Text = "*External events"
        '
        'TrgCmb
        '
        Me.TrgCmb.Image = CType(resources.GetObject("TrgCmb.Image"), System.Drawing.Image)
        Me.TrgCmb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TrgCmb.Name = "TrgCmb"
        Me.TrgCmb.Size = New System.Drawing.Size(174, 22)
        Me.TrgCmb.Tag = "Res16_MyDev_ExtFtp_TrgCmb"
        Me.TrgCmb.Text = "*Combined events"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(171, 6)
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(91, 17)
        Me.ToolStripStatusLabel6.Spring = True
        '
        'btnSelect
        '
        Me.btnSelect.AutoToolTip = False
        Me.btnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAll, Me.SelectNone})
        Me.btnSelect.Enabled = False
        Me.btnSelect.Image = CType(resources.GetObject("btnSelect.Image"), System.Drawing.Image)
        Me.btnSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(26, 20)
        Me.btnSelect.Tag = "Res75_Prefix_All"
        '
        'SelectAll
        '
        Me.SelectAll.Image = CType(resources.GetObject("SelectAll.Image"), System.Drawing.Image)
        Me.SelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelectAll.Name = "SelectAll"
        Me.SelectAll.Size = New System.Drawing.Size(148, 22)
        Me.SelectAll.Tag = "Res23_SelectAll"
        Me.SelectAll.Text = "*Select All"
        '
        'SelectNone
        '
        Me.SelectNone.Image = CType(resources.GetObject("SelectNone.Image"), System.Drawing.Image)
        Me.SelectNone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelectNone.Name = "SelectNone"
        Me.SelectNone.Size = New System.Drawing.Size(148, 22)
        Me.SelectNone.Tag = "Res23_SelectNone"
        Me.SelectNone.Text = "*Select None"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 44)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(306, 5)
        Me.PictureBox2.TabIndex = 8
        Me.PictureBox2.TabStop = False
        '
        'StripFtpFolder
        '
        Me.StripFtpFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StripFtpFolder.Dock = System.Windows.Forms.DockStyle.Top
        Me.StripFtpFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.btnFtpFolder, Me.ToolStripStatusLabel5, Me.btnDownloadFtp})
        Me.StripFtpFolder.Location = New System.Drawing.Point(0, 22)
        Me.StripFtpFolder.Name = "StripFtpFolder"
        Me.StripFtpFolder.ShowItemToolTips = True
        Me.StripFtpFolder.Size = New System.Drawing.Size(306, 22)
        Me.StripFtpFolder.SizingGrip = False
        Me.StripFtpFolder.TabIndex = 1
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(47, 17)
        Me.ToolStripStatusLabel1.Tag = "Res16_MyDev_Folder"
        Me.ToolStripStatusLabel1.Text = "*Folder:"
        '
        'btnFtpFolder
        '
        Me.btnFtpFolder.AutoToolTip = False
        Me.btnFtpFolder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefaultFolder, Me.ToolStripSeparator12, Me.ChangeFolder})
        Me.btnFtpFolder.Image = CType(resources.GetObject("btnFtpFolder.Image"), System.Drawing.Image)
        Me.btnFtpFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFtpFolder.Name = "btnFtpFolder"
        Me.btnFtpFolder.ShowDropDownArrow = False
        Me.btnFtpFolder.Size = New System.Drawing.Size(20, 20)
        '
        'DefaultFolder
        '
        Me.DefaultFolder.Image = CType(resources.GetObject("DefaultFolder.Image"), System.Drawing.Image)
        Me.DefaultFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DefaultFolder.Name = "DefaultFolder"
        Me.DefaultFolder.Size = New System.Drawing.Size(171, 22)
        Me.DefaultFolder.Tag = "Res11_Button_DefaultFolder"
        Me.DefaultFolder.Text = "*Default folder"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(168, 6)
        '
        'ChangeFolder
        '
        Me.ChangeFolder.Image = CType(resources.GetObject("ChangeFolder.Image"), System.Drawing.Image)
        Me.ChangeFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChangeFolder.Name = "ChangeFolder"
        Me.ChangeFolder.Size = New System.Drawing.Size(171, 22)
        Me.ChangeFolder.Tag = "Res11_Button_ChangeFolder"
        Me.ChangeFolder.Text = "*Change folder..."
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(204, 17)
        Me.ToolStripStatusLabel5.Spring = True
        '
        'btnDownloadFtp
        '
        Me.btnDownloadFtp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDownloadFtp.Enabled = False
        Me.btnDownloadFtp.Image = CType(resources.GetObject("btnDownloadFtp.Image"), System.Drawing.Image)
        Me.btnDownloadFtp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDownloadFtp.Name = "btnDownloadFtp"
        Me.btnDownloadFtp.ShowDropDownArrow = False
        Me.btnDownloadFtp.Size = New System.Drawing.Size(20, 20)
        Me.btnDownloadFtp.Tag = "Res11_Button_DownloadSelected"
        '
        'StripFtp
        '
        Me.StripFtp.BackColor = System.Drawing.SystemColors.ControlLight
        Me.StripFtp.Dock = System.Windows.Forms.DockStyle.Top
        Me.StripFtp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.lblFtpHost, Me.ToolStripStatusLabel4, Me.btnRefreshFtp})
        Me.StripFtp.Location = New System.Drawing.Point(0, 0)
        Me.StripFtp.Name = "StripFtp"
        Me.StripFtp.ShowItemToolTips = True
        Me.StripFtp.Size = New System.Drawing.Size(306, 22)
        Me.StripFtp.SizingGrip = False
        Me.StripFtp.TabIndex = 0
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel3.Tag = "Res16_MyDev_Host"
        Me.ToolStripStatusLabel3.Text = "*Host:"
        '
        'lblFtpHost
        '
        Me.lblFtpHost.Image = CType(resources.GetObject("lblFtpHost.Image"), System.Drawing.Image)
        Me.lblFtpHost.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblFtpHost.Name = "lblFtpHost"
        Me.lblFtpHost.Size = New System.Drawing.Size(16, 17)
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(216, 17)
        Me.ToolStripStatusLabel4.Spring = True
        '
        'btnRefreshFtp
        '
        Me.btnRefreshFtp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefreshFtp.Image = CType(resources.GetObject("btnRefreshFtp.Image"), System.Drawing.Image)
        Me.btnRefreshFtp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRefreshFtp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefreshFtp.Name = "btnRefreshFtp"
        Me.btnRefreshFtp.ShowDropDownArrow = False
        Me.btnRefreshFtp.Size = New System.Drawing.Size(20, 20)
        Me.btnRefreshFtp.Tag = "Res16_MyDev_RefreshList"
        '
        'PopupFiles
        '
        Me.PopupFiles.BackColor = System.Drawing.SystemColors.Window
        Me.PopupFiles.Name = "PopupMnu"
        Me.PopupFiles.ShowItemToolTips = False
        Me.PopupFiles.Size = New System.Drawing.Size(61, 4)
        '
        'PopupDevices
        '
        Me.PopupDevices.BackColor = System.Drawing.SystemColors.Window
        Me.PopupDevices.Name = "PopupMnu"
        Me.PopupDevices.ShowItemToolTips = False
        Me.PopupDevices.Size = New System.Drawing.Size(61, 4)
        '
        'PopupFtp
        '
        Me.PopupFtp.Name = "PopupFtp"
        Me.PopupFtp.Size = New System.Drawing.Size(153, 26)
        '
        'FileWatcher
        '
        Me.FileWatcher.EnableRaisingEvents = True
        Me.FileWatcher.SynchronizingObject = Me
        '
        'frmMojeNaprave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(896, 576)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmMojeNaprave"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.Files.ResumeLayout(False)
        Me.Files.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StripFolder.ResumeLayout(False)
        Me.StripFolder.PerformLayout()
        Me.StripFilter.ResumeLayout(False)
        Me.StripFilter.PerformLayout()
        Me.FTP.ResumeLayout(False)
        Me.FTP.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StripFtpFilter.ResumeLayout(False)
        Me.StripFtpFilter.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StripFtpFolder.ResumeLayout(False)
        Me.StripFtpFolder.PerformLayout()
        Me.StripFtp.ResumeLayout(False)
        Me.StripFtp.PerformLayout()
        CType(Me.FileWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnGroups As System.Windows.Forms.ToolStripButton
    Friend WithEvents lstDevices As System.Windows.Forms.ListView
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tabPage1 As System.Windows.Forms.TabControl
    Friend WithEvents Files As System.Windows.Forms.TabPage
    Friend WithEvents StripFolder As System.Windows.Forms.StatusStrip
    Friend WithEvents Label1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StripFilter As System.Windows.Forms.StatusStrip
    Friend WithEvents Label2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FTP As System.Windows.Forms.TabPage
    Friend WithEvents lstFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Filter As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents all As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dd2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pqd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents xls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lstFileImage As System.Windows.Forms.ImageList
    Friend WithEvents lblFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnUp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PopupFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PopupDevices As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnRefreshList As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mmc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StripFtpFolder As System.Windows.Forms.StatusStrip
    Friend WithEvents StripFtp As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFtpHost As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnRefreshFtp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnDownloadFtp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lstFilesFtp As System.Windows.Forms.ListView
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents StripFtpFilter As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel7 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnSelect As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents FilterGroupFtp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AllGroupsFtp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PQLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TrgTr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrgPq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrgExt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TrgCmb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnFtpFolder As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PopupFtp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FilterFileFtp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AllFilesFtp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewFilesFtp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotOnPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChangeFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileWatcher As System.IO.FileSystemWatcher
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader

End Class
