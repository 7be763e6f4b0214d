Partial Class MDIForm1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIForm1))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadMemory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenMMC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownloadChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparatorLastFiles = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommunication = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSimulation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInteractiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMemoryInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatistics = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolCommands = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdReadSettings = New System.Windows.Forms.ToolStripButton()
        Me.CmdReadMemory = New System.Windows.Forms.ToolStripButton()
        Me.CmdOpen = New System.Windows.Forms.ToolStripSplitButton()
        Me.CmdOpenSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdOpenData = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdOpenMMC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdDownload = New System.Windows.Forms.ToolStripButton()
        Me.CmdSave = New System.Windows.Forms.ToolStripButton()
        Me.CmdExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdPrint = New System.Windows.Forms.ToolStripButton()
        Me.CmdPreview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdChart = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdCommunication = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdInteractiv = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdMemoryInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolGeneral = New System.Windows.Forms.ToolStrip()
        Me.cmdDevices = New System.Windows.Forms.ToolStripButton()
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton()
        Me.cmdMeasurements = New System.Windows.Forms.ToolStripButton()
        Me.cmdAnalyses = New System.Windows.Forms.ToolStripButton()
        Me.cmdMyDevices = New System.Windows.Forms.ToolStripButton()
        Me.cmdUpgrades = New System.Windows.Forms.ToolStripButton()
        Me.Status1 = New System.Windows.Forms.StatusStrip()
        Me.lblSeparator0 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblKomunikacija = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Progress1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblAddress = New System.Windows.Forms.ToolStripLabel()
        Me.txtAddress = New System.Windows.Forms.ToolStripTextBox()
        Me.lblDevice = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFavorites = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.cmdGoto = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmdRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtRename = New System.Windows.Forms.ToolStripTextBox()
        Me.IzbrišiVseToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdConnectionSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdConnectionsAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Error1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.imgDevices = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenSettDialog = New System.Windows.Forms.OpenFileDialog()
        Me.imgMeasGroups = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenDataDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveSettMyDev = New System.Windows.Forms.SaveFileDialog()
        Me.SaveSettDlg = New System.Windows.Forms.SaveFileDialog()
        Me.SaveDataDlg = New System.Windows.Forms.SaveFileDialog()
        Me.MainMenu1.SuspendLayout()
        Me.ToolCommands.SuspendLayout()
        Me.ToolGeneral.SuspendLayout()
        Me.Status1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ToolsMenu, Me.ViewMenu, Me.HelpMenu})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1016, 24)
        Me.MainMenu1.TabIndex = 5
        Me.MainMenu1.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadSettings, Me.mnuReadMemory, Me.mnuOpen, Me.ToolStripSeparator3, Me.mnuDownload, Me.mnuDownloadChanges, Me.mnuSave, Me.mnuSaveAs, Me.mnuExport, Me.mnuCopy, Me.ToolStripSeparator4, Me.mnuPrint, Me.mnuPreview, Me.ToolStripSeparator6, Me.mnuFile1, Me.mnuFile2, Me.mnuFile3, Me.mnuFile4, Me.mnuFile5, Me.SeparatorLastFiles, Me.mnuExit})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(63, 20)
        Me.FileMenu.Tag = "Res10_MDI_M0"
        Me.FileMenu.Text = "&Datoteka"
        '
        'mnuReadSettings
        '
        Me.mnuReadSettings.Image = CType(resources.GetObject("mnuReadSettings.Image"), System.Drawing.Image)
        Me.mnuReadSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuReadSettings.Name = "mnuReadSettings"
        Me.mnuReadSettings.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuReadSettings.Size = New System.Drawing.Size(316, 22)
        Me.mnuReadSettings.Tag = "Res10_MDI_M1"
        Me.mnuReadSettings.Text = "&Beri nastavitve merilnika"
        '
        'mnuReadMemory
        '
        Me.mnuReadMemory.Image = CType(resources.GetObject("mnuReadMemory.Image"), System.Drawing.Image)
        Me.mnuReadMemory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuReadMemory.Name = "mnuReadMemory"
        Me.mnuReadMemory.Size = New System.Drawing.Size(316, 22)
        Me.mnuReadMemory.Tag = "Res10_MDI_M2"
        Me.mnuReadMemory.Text = "Beri &podatke merilnika..."
        '
        'mnuOpen
        '
        Me.mnuOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenSettings, Me.ToolStripSeparator29, Me.mnuOpenData, Me.mnuOpenMMC})
        Me.mnuOpen.Image = CType(resources.GetObject("mnuOpen.Image"), System.Drawing.Image)
        Me.mnuOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(316, 22)
        Me.mnuOpen.Tag = "Res10_MDI_M3"
        Me.mnuOpen.Text = "&Odpri..."
        '
        'mnuOpenSettings
        '
        Me.mnuOpenSettings.Image = CType(resources.GetObject("mnuOpenSettings.Image"), System.Drawing.Image)
        Me.mnuOpenSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOpenSettings.Name = "mnuOpenSettings"
        Me.mnuOpenSettings.Size = New System.Drawing.Size(195, 22)
        Me.mnuOpenSettings.Tag = "Res10_MDI_B3_10"
        Me.mnuOpenSettings.Text = "Nastavitveno datoteko"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(192, 6)
        '
        'mnuOpenData
        '
        Me.mnuOpenData.Image = CType(resources.GetObject("mnuOpenData.Image"), System.Drawing.Image)
        Me.mnuOpenData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOpenData.Name = "mnuOpenData"
        Me.mnuOpenData.Size = New System.Drawing.Size(195, 22)
        Me.mnuOpenData.Tag = "Res10_MDI_B3_20"
        Me.mnuOpenData.Text = "Podatkovno datoteko"
        '
        'mnuOpenMMC
        '
        Me.mnuOpenMMC.Image = CType(resources.GetObject("mnuOpenMMC.Image"), System.Drawing.Image)
        Me.mnuOpenMMC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOpenMMC.Name = "mnuOpenMMC"
        Me.mnuOpenMMC.Size = New System.Drawing.Size(195, 22)
        Me.mnuOpenMMC.Tag = "Res10_MDI_B3_30"
        Me.mnuOpenMMC.Text = "MMC datoteko"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(313, 6)
        '
        'mnuDownload
        '
        Me.mnuDownload.Image = CType(resources.GetObject("mnuDownload.Image"), System.Drawing.Image)
        Me.mnuDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDownload.Name = "mnuDownload"
        Me.mnuDownload.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDownload.Size = New System.Drawing.Size(316, 22)
        Me.mnuDownload.Tag = "Res10_MDI_M4"
        Me.mnuDownload.Text = "Prenesi nastavitve v mer&ilnik"
        '
        'mnuDownloadChanges
        '
        Me.mnuDownloadChanges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDownloadChanges.Name = "mnuDownloadChanges"
        Me.mnuDownloadChanges.Size = New System.Drawing.Size(316, 22)
        Me.mnuDownloadChanges.Tag = "Res10_MDI_M5"
        Me.mnuDownloadChanges.Text = "Prenesi nastavitve v merilnik (&Samo spremembe)"
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(316, 22)
        Me.mnuSave.Tag = "Res10_MDI_M6"
        Me.mnuSave.Text = "&Shrani"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(316, 22)
        Me.mnuSaveAs.Tag = "Res10_MDI_M6a"
        Me.mnuSaveAs.Text = "Shrani &kot..."
        '
        'mnuExport
        '
        Me.mnuExport.Image = CType(resources.GetObject("mnuExport.Image"), System.Drawing.Image)
        Me.mnuExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(316, 22)
        Me.mnuExport.Tag = "Res10_MDI_M7"
        Me.mnuExport.Text = "I&zvozi"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(316, 22)
        Me.mnuCopy.Tag = "Res10_MDI_B20"
        Me.mnuCopy.Text = "Kopiraj"
        Me.mnuCopy.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(313, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = CType(resources.GetObject("mnuPrint.Image"), System.Drawing.Image)
        Me.mnuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Size = New System.Drawing.Size(316, 22)
        Me.mnuPrint.Tag = "Res10_MDI_M8"
        Me.mnuPrint.Text = "Na&tisni..."
        '
        'mnuPreview
        '
        Me.mnuPreview.Image = CType(resources.GetObject("mnuPreview.Image"), System.Drawing.Image)
        Me.mnuPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPreview.Name = "mnuPreview"
        Me.mnuPreview.Size = New System.Drawing.Size(316, 22)
        Me.mnuPreview.Tag = "Res10_MDI_M9"
        Me.mnuPreview.Text = "P&redogled tiskanja..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(313, 6)
        '
        'mnuFile1
        '
        Me.mnuFile1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile1.Name = "mnuFile1"
        Me.mnuFile1.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile1.Visible = False
        '
        'mnuFile2
        '
        Me.mnuFile2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile2.Name = "mnuFile2"
        Me.mnuFile2.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile2.Visible = False
        '
        'mnuFile3
        '
        Me.mnuFile3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile3.Name = "mnuFile3"
        Me.mnuFile3.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile3.Visible = False
        '
        'mnuFile4
        '
        Me.mnuFile4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile4.Name = "mnuFile4"
        Me.mnuFile4.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile4.Visible = False
        '
        'mnuFile5
        '
        Me.mnuFile5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFile5.Name = "mnuFile5"
        Me.mnuFile5.Size = New System.Drawing.Size(316, 22)
        Me.mnuFile5.Visible = False
        '
        'SeparatorLastFiles
        '
        Me.SeparatorLastFiles.Name = "SeparatorLastFiles"
        Me.SeparatorLastFiles.Size = New System.Drawing.Size(313, 6)
        Me.SeparatorLastFiles.Visible = False
        '
        'mnuExit
        '
        Me.mnuExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(316, 22)
        Me.mnuExit.Tag = "Res10_MDI_M10"
        Me.mnuExit.Text = "Iz&hod"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommunication, Me.ToolStripSeparator7, Me.mnuSimulation, Me.ToolStripSeparator27, Me.mnuFilter, Me.mnuAddData, Me.ToolStripSeparator28, Me.mnuOptions})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(52, 20)
        Me.ToolsMenu.Tag = "Res10_MDI_M20"
        Me.ToolsMenu.Text = "O&rodja"
        '
        'mnuCommunication
        '
        Me.mnuCommunication.Image = CType(resources.GetObject("mnuCommunication.Image"), System.Drawing.Image)
        Me.mnuCommunication.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCommunication.Name = "mnuCommunication"
        Me.mnuCommunication.Size = New System.Drawing.Size(247, 22)
        Me.mnuCommunication.Tag = "Res10_MDI_M21"
        Me.mnuCommunication.Text = "Nastavitev &komunikacijskih vrat..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(244, 6)
        '
        'mnuSimulation
        '
        Me.mnuSimulation.Image = CType(resources.GetObject("mnuSimulation.Image"), System.Drawing.Image)
        Me.mnuSimulation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSimulation.Name = "mnuSimulation"
        Me.mnuSimulation.Size = New System.Drawing.Size(247, 22)
        Me.mnuSimulation.Tag = "Res10_MDI_M26"
        Me.mnuSimulation.Text = "Simulacija meritev"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(244, 6)
        '
        'mnuFilter
        '
        Me.mnuFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuFilter.Name = "mnuFilter"
        Me.mnuFilter.Size = New System.Drawing.Size(247, 22)
        Me.mnuFilter.Tag = "Res10_MDI_M24"
        Me.mnuFilter.Text = "&Filtriraj podatke..."
        Me.mnuFilter.Visible = False
        '
        'mnuAddData
        '
        Me.mnuAddData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuAddData.Name = "mnuAddData"
        Me.mnuAddData.Size = New System.Drawing.Size(247, 22)
        Me.mnuAddData.Tag = "Res10_MDI_M25"
        Me.mnuAddData.Text = "&Dodaj podatke..."
        Me.mnuAddData.Visible = False
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(244, 6)
        Me.ToolStripSeparator28.Visible = False
        '
        'mnuOptions
        '
        Me.mnuOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(247, 22)
        Me.mnuOptions.Tag = "Res10_MDI_M27"
        Me.mnuOptions.Text = "M&ožnosti..."
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChart, Me.ToolStripSeparator30, Me.mnuInteractiv, Me.ToolStripSeparator31, Me.mnuMemoryInfo, Me.mnuStatistics})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(51, 20)
        Me.ViewMenu.Tag = "Res10_MDI_M30"
        Me.ViewMenu.Text = "&Pogled"
        '
        'mnuChart
        '
        Me.mnuChart.Image = CType(resources.GetObject("mnuChart.Image"), System.Drawing.Image)
        Me.mnuChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuChart.Name = "mnuChart"
        Me.mnuChart.Size = New System.Drawing.Size(212, 22)
        Me.mnuChart.Tag = "Res10_MDI_M31"
        Me.mnuChart.Text = "&Grafična analiza..."
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(209, 6)
        '
        'mnuInteractiv
        '
        Me.mnuInteractiv.Image = CType(resources.GetObject("mnuInteractiv.Image"), System.Drawing.Image)
        Me.mnuInteractiv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuInteractiv.Name = "mnuInteractiv"
        Me.mnuInteractiv.Size = New System.Drawing.Size(212, 22)
        Me.mnuInteractiv.Tag = "Res10_MDI_M32"
        Me.mnuInteractiv.Text = "&Interaktivni merilnik..."
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(209, 6)
        '
        'mnuMemoryInfo
        '
        Me.mnuMemoryInfo.Image = CType(resources.GetObject("mnuMemoryInfo.Image"), System.Drawing.Image)
        Me.mnuMemoryInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMemoryInfo.Name = "mnuMemoryInfo"
        Me.mnuMemoryInfo.Size = New System.Drawing.Size(212, 22)
        Me.mnuMemoryInfo.Tag = "Res10_MDI_M33"
        Me.mnuMemoryInfo.Text = "In&formacije o pomnilniku..."
        '
        'mnuStatistics
        '
        Me.mnuStatistics.Image = CType(resources.GetObject("mnuStatistics.Image"), System.Drawing.Image)
        Me.mnuStatistics.Name = "mnuStatistics"
        Me.mnuStatistics.Size = New System.Drawing.Size(212, 22)
        Me.mnuStatistics.Text = "Statistika..."
        Me.mnuStatistics.Visible = False
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.ToolStripSeparator8, Me.mnuAbout})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(50, 20)
        Me.HelpMenu.Tag = "Res10_MDI_M40"
        Me.HelpMenu.Text = "&Pomoč"
        '
        'mnuHelp
        '
        Me.mnuHelp.Image = CType(resources.GetObject("mnuHelp.Image"), System.Drawing.Image)
        Me.mnuHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuHelp.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelp.Tag = "Res10_MDI_M41"
        Me.mnuHelp.Text = "&Teme pomoči"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(183, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(186, 22)
        Me.mnuAbout.Tag = "Res10_MDI_M42"
        Me.mnuAbout.Text = "Vi&zitka..."
        '
        'ToolCommands
        '
        Me.ToolCommands.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolCommands.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.CmdReadSettings, Me.CmdReadMemory, Me.CmdOpen, Me.ToolStripSeparator16, Me.CmdDownload, Me.CmdSave, Me.CmdExport, Me.ToolStripSeparator17, Me.CmdPrint, Me.CmdPreview, Me.ToolStripSeparator18, Me.CmdChart, Me.ToolStripSeparator19, Me.CmdCommunication, Me.ToolStripSeparator20, Me.CmdInteractiv, Me.ToolStripSeparator21, Me.CmdMemoryInfo, Me.ToolStripSeparator22, Me.CmdHelp})
        Me.ToolCommands.Location = New System.Drawing.Point(0, 24)
        Me.ToolCommands.Name = "ToolCommands"
        Me.ToolCommands.Size = New System.Drawing.Size(1016, 25)
        Me.ToolCommands.TabIndex = 6
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'CmdReadSettings
        '
        Me.CmdReadSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdReadSettings.Image = CType(resources.GetObject("CmdReadSettings.Image"), System.Drawing.Image)
        Me.CmdReadSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdReadSettings.Name = "CmdReadSettings"
        Me.CmdReadSettings.Size = New System.Drawing.Size(23, 22)
        Me.CmdReadSettings.Tag = "Res10_MDI_B1"
        Me.CmdReadSettings.ToolTipText = "Beri nastavitve merilnika"
        '
        'CmdReadMemory
        '
        Me.CmdReadMemory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdReadMemory.Image = CType(resources.GetObject("CmdReadMemory.Image"), System.Drawing.Image)
        Me.CmdReadMemory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdReadMemory.Name = "CmdReadMemory"
        Me.CmdReadMemory.Size = New System.Drawing.Size(23, 22)
        Me.CmdReadMemory.Tag = "Res10_MDI_B2"
        Me.CmdReadMemory.ToolTipText = "Beri podatke merilnika"
        '
        'CmdOpen
        '
        Me.CmdOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmdOpenSettings, Me.ToolStripSeparator25, Me.CmdOpenData, Me.CmdOpenMMC})
        Me.CmdOpen.Image = CType(resources.GetObject("CmdOpen.Image"), System.Drawing.Image)
        Me.CmdOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdOpen.Name = "CmdOpen"
        Me.CmdOpen.Size = New System.Drawing.Size(32, 22)
        Me.CmdOpen.Tag = "Res10_MDI_B3"
        Me.CmdOpen.ToolTipText = "Odpri"
        '
        'CmdOpenSettings
        '
        Me.CmdOpenSettings.Image = CType(resources.GetObject("CmdOpenSettings.Image"), System.Drawing.Image)
        Me.CmdOpenSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdOpenSettings.Name = "CmdOpenSettings"
        Me.CmdOpenSettings.Size = New System.Drawing.Size(201, 22)
        Me.CmdOpenSettings.Tag = "Res10_MDI_B3_10"
        Me.CmdOpenSettings.Text = "*Nastavitveno datoteko"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(198, 6)
        '
        'CmdOpenData
        '
        Me.CmdOpenData.Image = CType(resources.GetObject("CmdOpenData.Image"), System.Drawing.Image)
        Me.CmdOpenData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdOpenData.Name = "CmdOpenData"
        Me.CmdOpenData.Size = New System.Drawing.Size(201, 22)
        Me.CmdOpenData.Tag = "Res10_MDI_B3_20"
        Me.CmdOpenData.Text = "*Podatkovno datoteko"
        '
        'CmdOpenMMC
        '
        Me.CmdOpenMMC.Image = CType(resources.GetObject("CmdOpenMMC.Image"), System.Drawing.Image)
        Me.CmdOpenMMC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdOpenMMC.Name = "CmdOpenMMC"
        Me.CmdOpenMMC.Size = New System.Drawing.Size(201, 22)
        Me.CmdOpenMMC.Tag = "Res10_MDI_B3_30"
        Me.CmdOpenMMC.Text = "*MMC/SD datoteko"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'CmdDownload
        '
        Me.CmdDownload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdDownload.Image = CType(resources.GetObject("CmdDownload.Image"), System.Drawing.Image)
        Me.CmdDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdDownload.Name = "CmdDownload"
        Me.CmdDownload.Size = New System.Drawing.Size(23, 22)
        Me.CmdDownload.Tag = "Res10_MDI_B4"
        Me.CmdDownload.ToolTipText = "Prenesi nastavitve v merilnik"
        '
        'CmdSave
        '
        Me.CmdSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdSave.Image = CType(resources.GetObject("CmdSave.Image"), System.Drawing.Image)
        Me.CmdSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(23, 22)
        Me.CmdSave.Tag = "Res10_MDI_B5"
        Me.CmdSave.ToolTipText = "Shrani"
        '
        'CmdExport
        '
        Me.CmdExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdExport.Image = CType(resources.GetObject("CmdExport.Image"), System.Drawing.Image)
        Me.CmdExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.Size = New System.Drawing.Size(23, 22)
        Me.CmdExport.Tag = "Res10_MDI_B6"
        Me.CmdExport.ToolTipText = "Izvozi"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'CmdPrint
        '
        Me.CmdPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdPrint.Image = CType(resources.GetObject("CmdPrint.Image"), System.Drawing.Image)
        Me.CmdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdPrint.Name = "CmdPrint"
        Me.CmdPrint.Size = New System.Drawing.Size(23, 22)
        Me.CmdPrint.Tag = "Res10_MDI_B7"
        Me.CmdPrint.ToolTipText = "Natisni"
        '
        'CmdPreview
        '
        Me.CmdPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdPreview.Image = CType(resources.GetObject("CmdPreview.Image"), System.Drawing.Image)
        Me.CmdPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdPreview.Name = "CmdPreview"
        Me.CmdPreview.Size = New System.Drawing.Size(23, 22)
        Me.CmdPreview.Tag = "Res10_MDI_B8"
        Me.CmdPreview.ToolTipText = "Predogled tiskanje"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 25)
        '
        'CmdChart
        '
        Me.CmdChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdChart.Image = CType(resources.GetObject("CmdChart.Image"), System.Drawing.Image)
        Me.CmdChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdChart.Name = "CmdChart"
        Me.CmdChart.Size = New System.Drawing.Size(23, 22)
        Me.CmdChart.Tag = "Res10_MDI_B9"
        Me.CmdChart.ToolTipText = "Grafična analiza"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 25)
        '
        'CmdCommunication
        '
        Me.CmdCommunication.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdCommunication.Image = CType(resources.GetObject("CmdCommunication.Image"), System.Drawing.Image)
        Me.CmdCommunication.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdCommunication.Name = "CmdCommunication"
        Me.CmdCommunication.Size = New System.Drawing.Size(23, 22)
        Me.CmdCommunication.Tag = "Res10_MDI_B10"
        Me.CmdCommunication.ToolTipText = "Nastavitev komunikacijskih vrat"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'CmdInteractiv
        '
        Me.CmdInteractiv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdInteractiv.Image = CType(resources.GetObject("CmdInteractiv.Image"), System.Drawing.Image)
        Me.CmdInteractiv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdInteractiv.Name = "CmdInteractiv"
        Me.CmdInteractiv.Size = New System.Drawing.Size(23, 22)
        Me.CmdInteractiv.Tag = "Res10_MDI_B11"
        Me.CmdInteractiv.ToolTipText = "Interaktivni merilnik"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 25)
        '
        'CmdMemoryInfo
        '
        Me.CmdMemoryInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdMemoryInfo.Image = CType(resources.GetObject("CmdMemoryInfo.Image"), System.Drawing.Image)
        Me.CmdMemoryInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdMemoryInfo.Name = "CmdMemoryInfo"
        Me.CmdMemoryInfo.Size = New System.Drawing.Size(23, 22)
        Me.CmdMemoryInfo.Tag = "Res10_MDI_B12"
        Me.CmdMemoryInfo.ToolTipText = "Informacije o pomnilniku"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(6, 25)
        '
        'CmdHelp
        '
        Me.CmdHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdHelp.Image = CType(resources.GetObject("CmdHelp.Image"), System.Drawing.Image)
        Me.CmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdHelp.Name = "CmdHelp"
        Me.CmdHelp.Size = New System.Drawing.Size(23, 22)
        Me.CmdHelp.Tag = "Res10_MDI_B13"
        Me.CmdHelp.ToolTipText = "Pomoč"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "ToolStripButton8"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'ToolGeneral
        '
        Me.ToolGeneral.AutoSize = False
        Me.ToolGeneral.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolGeneral.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdDevices, Me.cmdSettings, Me.cmdMeasurements, Me.cmdAnalyses, Me.cmdMyDevices, Me.cmdUpgrades})
        Me.ToolGeneral.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolGeneral.Location = New System.Drawing.Point(0, 74)
        Me.ToolGeneral.Name = "ToolGeneral"
        Me.ToolGeneral.Size = New System.Drawing.Size(110, 632)
        Me.ToolGeneral.TabIndex = 16
        Me.ToolGeneral.Text = "ToolStrip3"
        '
        'cmdDevices
        '
        Me.cmdDevices.AutoSize = False
        Me.cmdDevices.AutoToolTip = False
        Me.cmdDevices.Image = CType(resources.GetObject("cmdDevices.Image"), System.Drawing.Image)
        Me.cmdDevices.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdDevices.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDevices.Name = "cmdDevices"
        Me.cmdDevices.Size = New System.Drawing.Size(100, 80)
        Me.cmdDevices.Tag = "Res10_MDI_1"
        Me.cmdDevices.Text = "Povezava"
        Me.cmdDevices.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDevices.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdSettings
        '
        Me.cmdSettings.AutoSize = False
        Me.cmdSettings.AutoToolTip = False
        Me.cmdSettings.Image = CType(resources.GetObject("cmdSettings.Image"), System.Drawing.Image)
        Me.cmdSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(100, 80)
        Me.cmdSettings.Tag = "Res10_MDI_2"
        Me.cmdSettings.Text = "Nastavitve"
        Me.cmdSettings.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdMeasurements
        '
        Me.cmdMeasurements.AutoSize = False
        Me.cmdMeasurements.AutoToolTip = False
        Me.cmdMeasurements.Image = CType(resources.GetObject("cmdMeasurements.Image"), System.Drawing.Image)
        Me.cmdMeasurements.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdMeasurements.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMeasurements.Name = "cmdMeasurements"
        Me.cmdMeasurements.Size = New System.Drawing.Size(100, 80)
        Me.cmdMeasurements.Tag = "Res10_MDI_3"
        Me.cmdMeasurements.Text = "Meritve"
        Me.cmdMeasurements.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdMeasurements.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdAnalyses
        '
        Me.cmdAnalyses.AutoSize = False
        Me.cmdAnalyses.AutoToolTip = False
        Me.cmdAnalyses.Image = CType(resources.GetObject("cmdAnalyses.Image"), System.Drawing.Image)
        Me.cmdAnalyses.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAnalyses.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAnalyses.Name = "cmdAnalyses"
        Me.cmdAnalyses.Size = New System.Drawing.Size(100, 80)
        Me.cmdAnalyses.Tag = "Res10_MDI_4"
        Me.cmdAnalyses.Text = "Analize"
        Me.cmdAnalyses.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAnalyses.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdMyDevices
        '
        Me.cmdMyDevices.AutoSize = False
        Me.cmdMyDevices.AutoToolTip = False
        Me.cmdMyDevices.Image = CType(resources.GetObject("cmdMyDevices.Image"), System.Drawing.Image)
        Me.cmdMyDevices.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdMyDevices.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdMyDevices.Name = "cmdMyDevices"
        Me.cmdMyDevices.Size = New System.Drawing.Size(100, 80)
        Me.cmdMyDevices.Tag = "Res10_MDI_6"
        Me.cmdMyDevices.Text = "Moje naprave"
        Me.cmdMyDevices.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdMyDevices.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdUpgrades
        '
        Me.cmdUpgrades.AutoSize = False
        Me.cmdUpgrades.AutoToolTip = False
        Me.cmdUpgrades.Image = CType(resources.GetObject("cmdUpgrades.Image"), System.Drawing.Image)
        Me.cmdUpgrades.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdUpgrades.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUpgrades.Name = "cmdUpgrades"
        Me.cmdUpgrades.Size = New System.Drawing.Size(100, 80)
        Me.cmdUpgrades.Tag = "Res10_MDI_5"
        Me.cmdUpgrades.Text = "Posodobitve"
        Me.cmdUpgrades.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUpgrades.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Status1
        '
        Me.Status1.BackColor = System.Drawing.SystemColors.Control
        Me.Status1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblSeparator0, Me.lblKomunikacija, Me.lblStatus, Me.Progress1})
        Me.Status1.Location = New System.Drawing.Point(110, 682)
        Me.Status1.Name = "Status1"
        Me.Status1.Size = New System.Drawing.Size(906, 24)
        Me.Status1.TabIndex = 19
        Me.Status1.Text = "StatusStrip"
        '
        'lblSeparator0
        '
        Me.lblSeparator0.AutoSize = False
        Me.lblSeparator0.Name = "lblSeparator0"
        Me.lblSeparator0.Size = New System.Drawing.Size(7, 19)
        '
        'lblKomunikacija
        '
        Me.lblKomunikacija.AutoSize = False
        Me.lblKomunikacija.Image = CType(resources.GetObject("lblKomunikacija.Image"), System.Drawing.Image)
        Me.lblKomunikacija.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblKomunikacija.Name = "lblKomunikacija"
        Me.lblKomunikacija.Size = New System.Drawing.Size(250, 19)
        Me.lblKomunikacija.Tag = "Res10_MDI_S1"
        Me.lblKomunikacija.Text = "Komunikacija"
        Me.lblKomunikacija.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(42, 19)
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.Visible = False
        '
        'Progress1
        '
        Me.Progress1.AutoSize = False
        Me.Progress1.Name = "Progress1"
        Me.Progress1.Size = New System.Drawing.Size(125, 18)
        Me.Progress1.Step = 1
        Me.Progress1.Value = 100
        Me.Progress1.Visible = False
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AutoSize = False
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(90, 25)
        Me.ToolStripButton6.Text = "Osveži"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(49, 25)
        Me.ToolStripLabel1.Text = " Naslov: "
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.AutoSize = False
        Me.ToolStripTextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(35, 21)
        Me.ToolStripTextBox1.Text = "33"
        Me.ToolStripTextBox1.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripLabel2.Text = "MC760"
        Me.ToolStripLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripComboBox1.AutoSize = False
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(500, 21)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(49, 25)
        Me.ToolStripLabel3.Text = "Pojdi na:"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.AutoToolTip = False
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(100, 80)
        Me.ToolStripButton1.Text = "Naprave"
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AutoSize = False
        Me.ToolStripButton2.AutoToolTip = False
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(100, 80)
        Me.ToolStripButton2.Text = "Nastavitve"
        Me.ToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AutoSize = False
        Me.ToolStripButton3.AutoToolTip = False
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(100, 80)
        Me.ToolStripButton3.Text = "Meritve"
        Me.ToolStripButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AutoSize = False
        Me.ToolStripButton4.AutoToolTip = False
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(100, 80)
        Me.ToolStripButton4.Text = "Analize"
        Me.ToolStripButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.AutoSize = False
        Me.ToolStripButton5.AutoToolTip = False
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(100, 80)
        Me.ToolStripButton5.Text = "Posodobitve"
        Me.ToolStripButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "ToolStripButton9"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripSplitButton1.Text = "ToolStripSplitButton1"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton10.Text = "ToolStripButton10"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton11.Text = "ToolStripButton11"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton12.Text = "ToolStripButton12"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton13.Text = "ToolStripButton13"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'cmdRefresh
        '
        Me.cmdRefresh.AutoSize = False
        Me.cmdRefresh.AutoToolTip = False
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(100, 22)
        Me.cmdRefresh.Tag = "Res10_MDI_0"
        Me.cmdRefresh.Text = "Osveži"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 25)
        '
        'lblAddress
        '
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(49, 22)
        Me.lblAddress.Tag = "Res10_MDI_L1"
        Me.lblAddress.Text = " Naslov: "
        '
        'txtAddress
        '
        Me.txtAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress.MaxLength = 3
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(30, 25)
        Me.txtAddress.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevice
        '
        Me.lblDevice.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDevice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(13, 22)
        Me.lblDevice.Text = "  "
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel8.AutoSize = False
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(5, 22)
        Me.ToolStripLabel8.Text = "  "
        '
        'cmbFavorites
        '
        Me.cmbFavorites.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmbFavorites.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFavorites.Name = "cmbFavorites"
        Me.cmbFavorites.Size = New System.Drawing.Size(500, 25)
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator26, Me.cmdRefresh, Me.ToolStripSeparator23, Me.lblAddress, Me.txtAddress, Me.ToolStripLabel4, Me.lblDevice, Me.ToolStripLabel8, Me.cmbFavorites, Me.cmdGoto, Me.ToolStripSeparator24})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1016, 25)
        Me.ToolStrip2.TabIndex = 11
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.AutoSize = False
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(4, 22)
        '
        'cmdGoto
        '
        Me.cmdGoto.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdGoto.AutoToolTip = False
        Me.cmdGoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRename, Me.IzbrišiVseToolStripMenuItem, Me.cmdDelete})
        Me.cmdGoto.Image = CType(resources.GetObject("cmdGoto.Image"), System.Drawing.Image)
        Me.cmdGoto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdGoto.Name = "cmdGoto"
        Me.cmdGoto.Size = New System.Drawing.Size(84, 22)
        Me.cmdGoto.Tag = "Res10_MDI_L2"
        Me.cmdGoto.Text = " Pojdi na: "
        '
        'cmdRename
        '
        Me.cmdRename.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtRename})
        Me.cmdRename.Image = CType(resources.GetObject("cmdRename.Image"), System.Drawing.Image)
        Me.cmdRename.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(132, 22)
        Me.cmdRename.Tag = "Res10_MDI_L22"
        Me.cmdRename.Text = "Preimenuj"
        '
        'txtRename
        '
        Me.txtRename.MaxLength = 20
        Me.txtRename.Name = "txtRename"
        Me.txtRename.Size = New System.Drawing.Size(100, 21)
        '
        'IzbrišiVseToolStripMenuItem
        '
        Me.IzbrišiVseToolStripMenuItem.Name = "IzbrišiVseToolStripMenuItem"
        Me.IzbrišiVseToolStripMenuItem.Size = New System.Drawing.Size(129, 6)
        '
        'cmdDelete
        '
        Me.cmdDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdConnectionSelected, Me.CmdConnectionsAll})
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(132, 22)
        Me.cmdDelete.Tag = "Res10_MDI_L23"
        Me.cmdDelete.Text = "Izbriši"
        '
        'cmdConnectionSelected
        '
        Me.cmdConnectionSelected.Name = "cmdConnectionSelected"
        Me.cmdConnectionSelected.Size = New System.Drawing.Size(172, 22)
        Me.cmdConnectionSelected.Tag = "Res10_MDI_L24"
        Me.cmdConnectionSelected.Text = "Izbrano povezavo"
        '
        'CmdConnectionsAll
        '
        Me.CmdConnectionsAll.Name = "CmdConnectionsAll"
        Me.CmdConnectionsAll.Size = New System.Drawing.Size(172, 22)
        Me.CmdConnectionsAll.Tag = "Res10_MDI_L25"
        Me.CmdConnectionsAll.Text = "Vse povezave"
        '
        'ToolTipInfo
        '
        Me.ToolTipInfo.IsBalloon = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'Error1
        '
        Me.Error1.ContainerControl = Me
        '
        'imgDevices
        '
        Me.imgDevices.ImageStream = CType(resources.GetObject("imgDevices.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDevices.TransparentColor = System.Drawing.Color.Magenta
        Me.imgDevices.Images.SetKeyName(0, "Err_Addr")
        Me.imgDevices.Images.SetKeyName(1, "Err_Unkn")
        Me.imgDevices.Images.SetKeyName(2, "Err_NoRes")
        Me.imgDevices.Images.SetKeyName(3, "Err_Comm")
        Me.imgDevices.Images.SetKeyName(4, "Err_Port")
        Me.imgDevices.Images.SetKeyName(5, "MIQEN")
        Me.imgDevices.Images.SetKeyName(6, "MC700")
        Me.imgDevices.Images.SetKeyName(7, "UMC700")
        Me.imgDevices.Images.SetKeyName(8, "MC600")
        Me.imgDevices.Images.SetKeyName(9, "MC300")
        Me.imgDevices.Images.SetKeyName(10, "IK33")
        Me.imgDevices.Images.SetKeyName(11, "MI7140")
        Me.imgDevices.Images.SetKeyName(12, "MT500")
        Me.imgDevices.Images.SetKeyName(13, "MT510")
        Me.imgDevices.Images.SetKeyName(14, "UMT500")
        Me.imgDevices.Images.SetKeyName(15, "UMT510")
        Me.imgDevices.Images.SetKeyName(16, "RD500")
        Me.imgDevices.Images.SetKeyName(17, "MT400")
        Me.imgDevices.Images.SetKeyName(18, "MT410")
        Me.imgDevices.Images.SetKeyName(19, "MI400")
        Me.imgDevices.Images.SetKeyName(20, "MI450")
        Me.imgDevices.Images.SetKeyName(21, "WQ")
        Me.imgDevices.Images.SetKeyName(22, "X4G")
        Me.imgDevices.Images.SetKeyName(23, "C2")
        Me.imgDevices.Images.SetKeyName(24, "C100")
        Me.imgDevices.Images.SetKeyName(25, "xPort")
        Me.imgDevices.Images.SetKeyName(26, "I510")
        Me.imgDevices.Images.SetKeyName(27, "I400")
        Me.imgDevices.Images.SetKeyName(28, "I410")
        Me.imgDevices.Images.SetKeyName(29, "I500")
        Me.imgDevices.Images.SetKeyName(30, "MI400R")
        Me.imgDevices.Images.SetKeyName(31, "MI450R")
        Me.imgDevices.Images.SetKeyName(32, "MTR1")
        Me.imgDevices.Images.SetKeyName(33, "M2X3")
        Me.imgDevices.Images.SetKeyName(34, "M2X4")
        Me.imgDevices.Images.SetKeyName(35, "M2X2")
        Me.imgDevices.Images.SetKeyName(36, "M2X1")
        Me.imgDevices.Images.SetKeyName(37, "I5RD")
        Me.imgDevices.Images.SetKeyName(38, "MIQ2")
        Me.imgDevices.Images.SetKeyName(39, "MIQ3")
        Me.imgDevices.Images.SetKeyName(40, "WS")
        Me.imgDevices.Images.SetKeyName(41, "WS1")
        Me.imgDevices.Images.SetKeyName(42, "WS2")
        Me.imgDevices.Images.SetKeyName(43, "MW700")
        Me.imgDevices.Images.SetKeyName(44, "INT-1550")
        Me.imgDevices.Images.SetKeyName(45, "WM")
        Me.imgDevices.Images.SetKeyName(46, "BiC")
        '
        'OpenSettDialog
        '
        Me.OpenSettDialog.FileName = "OpenFileDialog1"
        '
        'imgMeasGroups
        '
        Me.imgMeasGroups.ImageStream = CType(resources.GetObject("imgMeasGroups.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMeasGroups.TransparentColor = System.Drawing.Color.Magenta
        Me.imgMeasGroups.Images.SetKeyName(0, "MG_U")
        Me.imgMeasGroups.Images.SetKeyName(1, "MG_I")
        Me.imgMeasGroups.Images.SetKeyName(2, "MG_P")
        Me.imgMeasGroups.Images.SetKeyName(3, "MG_Q")
        Me.imgMeasGroups.Images.SetKeyName(4, "MG_S")
        Me.imgMeasGroups.Images.SetKeyName(5, "MG_Fi")
        Me.imgMeasGroups.Images.SetKeyName(6, "MG_f")
        '
        'OpenDataDialog
        '
        Me.OpenDataDialog.FileName = "OpenFileDialog1"
        '
        'MDIForm1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 706)
        Me.Controls.Add(Me.Status1)
        Me.Controls.Add(Me.ToolGeneral)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolCommands)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "MDIForm1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Res00_MDI_Caption_1"
        Me.Text = "MiQen 2012 - Profesionalna izdaja"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ToolCommands.ResumeLayout(False)
        Me.ToolCommands.PerformLayout()
        Me.ToolGeneral.ResumeLayout(False)
        Me.ToolGeneral.PerformLayout()
        Me.Status1.ResumeLayout(False)
        Me.Status1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
