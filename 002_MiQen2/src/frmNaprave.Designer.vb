<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNaprave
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNaprave))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStripLabel18 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.lblComPort = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel20 = New System.Windows.Forms.ToolStripLabel()
        Me.lblComPortSett = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdChangeComPort = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel11 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdSearchEthernet = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel12 = New System.Windows.Forms.ToolStripLabel()
        Me.lblAddress = New System.Windows.Forms.ToolStripLabel()
        Me.lblType = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel15 = New System.Windows.Forms.ToolStripLabel()
        Me.lblSerNo = New System.Windows.Forms.ToolStripLabel()
        Me.lblSW = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel13 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdFavouritesAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolbarExplorer = New System.Windows.Forms.ToolStrip()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Bar1 = New System.Windows.Forms.ProgressBar()
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.PropertyGrid = New System.Windows.Forms.PropertyGrid()
        Me.btnAssign = New System.Windows.Forms.Button()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.StartSearch = New System.Windows.Forms.Timer(Me.components)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.lstSearch = New System.Windows.Forms.ListView()
        Me.ToolStrip1.SuspendLayout
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.ToolStrip4.SuspendLayout
        Me.ToolStrip5.SuspendLayout
        Me.ToolStrip3.SuspendLayout
        CType(Me.Split1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Split1.Panel1.SuspendLayout
        Me.Split1.Panel2.SuspendLayout
        Me.Split1.SuspendLayout
        Me.SuspendLayout
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripLabel3})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(919, 19)
        Me.ToolStrip1.TabIndex = 1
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
        Me.ToolStripLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(54, 13)
        Me.ToolStripLabel3.Tag = "Res10_MDI_1"
        Me.ToolStripLabel3.Text = "Povezava"
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(245, 155)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Izbrana naprava"
        Me.TabPage2.UseVisualStyleBackColor = true
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(919, 191)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = false
        '
        'ToolStripLabel18
        '
        Me.ToolStripLabel18.Font = New System.Drawing.Font("Arial", 11!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic),System.Drawing.FontStyle))
        Me.ToolStripLabel18.Name = "ToolStripLabel18"
        Me.ToolStripLabel18.Size = New System.Drawing.Size(159, 17)
        Me.ToolStripLabel18.Tag = "Res13_frmDevices_06"
        Me.ToolStripLabel18.Text = "Komunikacijska vrata"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(6, 7)
        Me.ToolStripLabel5.Text = " "
        '
        'lblComPort
        '
        Me.lblComPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(43, 16)
        Me.lblComPort.Tag = "Res13_frmDevices_07"
        Me.lblComPort.Text = "Vrata:"
        '
        'ToolStripLabel20
        '
        Me.ToolStripLabel20.Font = New System.Drawing.Font("Microsoft Sans Serif", 3!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.ToolStripLabel20.Name = "ToolStripLabel20"
        Me.ToolStripLabel20.Size = New System.Drawing.Size(4, 5)
        Me.ToolStripLabel20.Text = " "
        '
        'lblComPortSett
        '
        Me.lblComPortSett.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblComPortSett.Name = "lblComPortSett"
        Me.lblComPortSett.Size = New System.Drawing.Size(75, 16)
        Me.lblComPortSett.Tag = "Res13_frmDevices_08"
        Me.lblComPortSett.Text = "Nastavitev:"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(7, 9)
        Me.ToolStripLabel6.Text = " "
        '
        'cmdChangeComPort
        '
        Me.cmdChangeComPort.AutoToolTip = false
        Me.cmdChangeComPort.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdChangeComPort.Font = New System.Drawing.Font("Tahoma", 13!)
        Me.cmdChangeComPort.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdChangeComPort.Image = CType(resources.GetObject("cmdChangeComPort.Image"),System.Drawing.Image)
        Me.cmdChangeComPort.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdChangeComPort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdChangeComPort.Name = "cmdChangeComPort"
        Me.cmdChangeComPort.Size = New System.Drawing.Size(204, 36)
        Me.cmdChangeComPort.Tag = "Res13_frmDevices_09"
        Me.cmdChangeComPort.Text = "Spremeni nastavitve"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.AutoSize = false
        Me.ToolStrip4.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel18, Me.ToolStripLabel5, Me.lblComPort, Me.ToolStripLabel20, Me.lblComPortSett, Me.ToolStripLabel6, Me.cmdChangeComPort})
        Me.ToolStrip4.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip4.Location = New System.Drawing.Point(314, 47)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip4.Size = New System.Drawing.Size(262, 138)
        Me.ToolStrip4.TabIndex = 10
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel7.Text = " "
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Font = New System.Drawing.Font("Arial", 11!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic),System.Drawing.FontStyle))
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(108, 17)
        Me.ToolStripLabel8.Tag = "Res13_frmDevices_10"
        Me.ToolStripLabel8.Text = "Iskanje naprav"
        '
        'ToolStripLabel10
        '
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        Me.ToolStripLabel10.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel10.Text = " "
        '
        'cmdSearch
        '
        Me.cmdSearch.AutoToolTip = false
        Me.cmdSearch.Font = New System.Drawing.Font("Tahoma", 13!)
        Me.cmdSearch.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdSearch.Image = CType(resources.GetObject("cmdSearch.Image"),System.Drawing.Image)
        Me.cmdSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(166, 36)
        Me.cmdSearch.Tag = "Res13_frmDevices_11"
        Me.cmdSearch.Text = "Razišči omrežje"
        '
        'ToolStripLabel11
        '
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        Me.ToolStripLabel11.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel11.Text = " "
        '
        'cmdSearchEthernet
        '
        Me.cmdSearchEthernet.AutoToolTip = false
        Me.cmdSearchEthernet.Font = New System.Drawing.Font("Tahoma", 13!)
        Me.cmdSearchEthernet.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdSearchEthernet.Image = CType(resources.GetObject("cmdSearchEthernet.Image"),System.Drawing.Image)
        Me.cmdSearchEthernet.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSearchEthernet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSearchEthernet.Name = "cmdSearchEthernet"
        Me.cmdSearchEthernet.Size = New System.Drawing.Size(229, 30)
        Me.cmdSearchEthernet.Tag = "Res13_frmDevices_12"
        Me.cmdSearchEthernet.Text = "Poišči ethernet naprave"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.AutoSize = false
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.ToolStripLabel8, Me.ToolStripLabel10, Me.cmdSearch, Me.ToolStripLabel11, Me.cmdSearchEthernet})
        Me.ToolStrip5.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip5.Location = New System.Drawing.Point(616, 29)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip5.Size = New System.Drawing.Size(265, 156)
        Me.ToolStrip5.TabIndex = 12
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(10, 13)
        Me.ToolStripLabel4.Text = " "
        '
        'ToolStripLabel9
        '
        Me.ToolStripLabel9.Font = New System.Drawing.Font("Arial", 11!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic),System.Drawing.FontStyle))
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabel9.Size = New System.Drawing.Size(118, 17)
        Me.ToolStripLabel9.Tag = "Res13_frmDevices_01"
        Me.ToolStripLabel9.Text = "Izbrana naprava"
        '
        'ToolStripLabel12
        '
        Me.ToolStripLabel12.Font = New System.Drawing.Font("Microsoft Sans Serif", 5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        Me.ToolStripLabel12.Size = New System.Drawing.Size(6, 7)
        Me.ToolStripLabel12.Text = " "
        '
        'lblAddress
        '
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(54, 16)
        Me.lblAddress.Tag = "Res13_frmDevices_02"
        Me.lblAddress.Text = "Naslov:"
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 16)
        Me.lblType.Tag = "Res13_frmDevices_03"
        Me.lblType.Text = "Tip:"
        '
        'ToolStripLabel15
        '
        Me.ToolStripLabel15.Font = New System.Drawing.Font("Microsoft Sans Serif", 5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.ToolStripLabel15.Name = "ToolStripLabel15"
        Me.ToolStripLabel15.Size = New System.Drawing.Size(6, 7)
        Me.ToolStripLabel15.Text = " "
        '
        'lblSerNo
        '
        Me.lblSerNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblSerNo.Name = "lblSerNo"
        Me.lblSerNo.Size = New System.Drawing.Size(109, 16)
        Me.lblSerNo.Tag = "Res13_frmDevices_04"
        Me.lblSerNo.Text = "Serijska številka:"
        '
        'lblSW
        '
        Me.lblSW.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.lblSW.Name = "lblSW"
        Me.lblSW.Size = New System.Drawing.Size(119, 16)
        Me.lblSW.Tag = "Res13_frmDevices_05"
        Me.lblSW.Text = "Različica softwara:"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AutoSize = false
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLabel9, Me.ToolStripLabel12, Me.lblAddress, Me.lblType, Me.ToolStripLabel15, Me.lblSerNo, Me.lblSW, Me.ToolStripLabel13, Me.cmdFavouritesAdd})
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip3.Location = New System.Drawing.Point(27, 29)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(246, 156)
        Me.ToolStrip3.TabIndex = 13
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripLabel13
        '
        Me.ToolStripLabel13.AutoSize = false
        Me.ToolStripLabel13.Name = "ToolStripLabel13"
        Me.ToolStripLabel13.Size = New System.Drawing.Size(7, 9)
        Me.ToolStripLabel13.Text = "  "
        '
        'cmdFavouritesAdd
        '
        Me.cmdFavouritesAdd.AutoToolTip = false
        Me.cmdFavouritesAdd.Enabled = false
        Me.cmdFavouritesAdd.Font = New System.Drawing.Font("Tahoma", 13!)
        Me.cmdFavouritesAdd.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.cmdFavouritesAdd.Image = CType(resources.GetObject("cmdFavouritesAdd.Image"),System.Drawing.Image)
        Me.cmdFavouritesAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdFavouritesAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFavouritesAdd.Name = "cmdFavouritesAdd"
        Me.cmdFavouritesAdd.Size = New System.Drawing.Size(219, 36)
        Me.cmdFavouritesAdd.Tag = "Res13_frmDevices_AddMyFav"
        Me.cmdFavouritesAdd.Text = "Dodaj v Moje naprave"
        Me.cmdFavouritesAdd.Visible = false
        '
        'ToolbarExplorer
        '
        Me.ToolbarExplorer.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolbarExplorer.Location = New System.Drawing.Point(0, 210)
        Me.ToolbarExplorer.Name = "ToolbarExplorer"
        Me.ToolbarExplorer.Size = New System.Drawing.Size(919, 25)
        Me.ToolbarExplorer.TabIndex = 17
        Me.ToolbarExplorer.Text = "ToolStrip2"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(61, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(92, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "*Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'Bar1
        '
        Me.Bar1.Location = New System.Drawing.Point(17, 22)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(182, 17)
        Me.Bar1.TabIndex = 20
        '
        'Split1
        '
        Me.Split1.BackColor = System.Drawing.SystemColors.Control
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Split1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split1.IsSplitterFixed = true
        Me.Split1.Location = New System.Drawing.Point(691, 235)
        Me.Split1.Margin = New System.Windows.Forms.Padding(6)
        Me.Split1.Name = "Split1"
        Me.Split1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Split1.Panel1.Controls.Add(Me.PropertyGrid)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Split1.Panel2.Controls.Add(Me.btnAssign)
        Me.Split1.Panel2.Controls.Add(Me.btnDownload)
        Me.Split1.Panel2.Controls.Add(Me.Bar1)
        Me.Split1.Panel2.Controls.Add(Me.lblStatus)
        Me.Split1.Panel2.Controls.Add(Me.btnCancel)
        Me.Split1.Size = New System.Drawing.Size(219, 431)
        Me.Split1.SplitterDistance = 270
        Me.Split1.TabIndex = 24
        Me.Split1.TabStop = false
        Me.Split1.Visible = false
        '
        'PropertyGrid
        '
        Me.PropertyGrid.Dock = System.Windows.Forms.DockStyle.Left
        Me.PropertyGrid.HelpVisible = false
        Me.PropertyGrid.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGrid.Name = "PropertyGrid"
        Me.PropertyGrid.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PropertyGrid.Size = New System.Drawing.Size(217, 270)
        Me.PropertyGrid.TabIndex = 0
        '
        'btnAssign
        '
        Me.btnAssign.Location = New System.Drawing.Point(35, 45)
        Me.btnAssign.Name = "btnAssign"
        Me.btnAssign.Size = New System.Drawing.Size(146, 24)
        Me.btnAssign.TabIndex = 24
        Me.btnAssign.Tag = ""
        Me.btnAssign.Text = "*Assign IP by MAC"
        Me.btnAssign.UseVisualStyleBackColor = true
        Me.btnAssign.Visible = false
        '
        'btnDownload
        '
        Me.btnDownload.Enabled = false
        Me.btnDownload.Location = New System.Drawing.Point(35, 15)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(146, 24)
        Me.btnDownload.TabIndex = 23
        Me.btnDownload.Text = "*Dovnload changes"
        Me.btnDownload.UseVisualStyleBackColor = true
        Me.btnDownload.Visible = false
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(14, 5)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(195, 14)
        Me.lblStatus.TabIndex = 22
        Me.lblStatus.Text = "*Status:"
        '
        'StartSearch
        '
        Me.StartSearch.Interval = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Tag = "Res13_frmDevices_00"
        Me.ColumnHeader1.Text = "*Device"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Tag = "Res13_frmDevices_SerNo"
        Me.ColumnHeader2.Text = "*Ser. No."
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Tag = "Res13_frmDevices_Description"
        Me.ColumnHeader3.Text = "*Description"
        Me.ColumnHeader3.Width = 175
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Tag = "Res13_frmDevices_Location"
        Me.ColumnHeader4.Text = "*Location"
        Me.ColumnHeader4.Width = 175
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Tag = "Res13_frmDevices_Communication"
        Me.ColumnHeader5.Text = "*Communication"
        Me.ColumnHeader5.Width = 185
        '
        'lstSearch
        '
        Me.lstSearch.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.lstSearch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lstSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstSearch.FullRowSelect = true
        Me.lstSearch.HideSelection = false
        Me.lstSearch.Location = New System.Drawing.Point(0, 235)
        Me.lstSearch.MultiSelect = false
        Me.lstSearch.Name = "lstSearch"
        Me.lstSearch.ShowGroups = false
        Me.lstSearch.Size = New System.Drawing.Size(691, 431)
        Me.lstSearch.TabIndex = 18
        Me.lstSearch.UseCompatibleStateImageBehavior = false
        Me.lstSearch.View = System.Windows.Forms.View.Details
        Me.lstSearch.Visible = false
        '
        'frmNaprave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(919, 666)
        Me.ControlBox = false
        Me.Controls.Add(Me.Split1)
        Me.Controls.Add(Me.lstSearch)
        Me.Controls.Add(Me.ToolbarExplorer)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.ToolStrip5)
        Me.Controls.Add(Me.ToolStrip4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmNaprave"
        Me.Tag = ""
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ToolStrip4.ResumeLayout(false)
        Me.ToolStrip4.PerformLayout
        Me.ToolStrip5.ResumeLayout(false)
        Me.ToolStrip5.PerformLayout
        Me.ToolStrip3.ResumeLayout(false)
        Me.ToolStrip3.PerformLayout
        Me.Split1.Panel1.ResumeLayout(false)
        Me.Split1.Panel2.ResumeLayout(false)
        CType(Me.Split1,System.ComponentModel.ISupportInitialize).EndInit
        Me.Split1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripLabel18 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblComPort As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel20 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblComPortSett As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdChangeComPort As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel10 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel11 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdSearchEthernet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel9 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel12 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblAddress As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblType As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel15 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblSerNo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblSW As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolbarExplorer As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Bar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PropertyGrid As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents StartSearch As System.Windows.Forms.Timer
    Friend WithEvents btnAssign As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstSearch As System.Windows.Forms.ListView
    Friend WithEvents cmdFavouritesAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel13 As System.Windows.Forms.ToolStripLabel
End Class
