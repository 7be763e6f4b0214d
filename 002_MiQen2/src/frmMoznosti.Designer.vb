<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoznosti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoznosti))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Upgrades = New System.Windows.Forms.TabPage()
        Me.chkUpgradeNotify = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtWeeks = New System.Windows.Forms.NumericUpDown()
        Me.optUpgrade3 = New System.Windows.Forms.RadioButton()
        Me.optUpgrade2 = New System.Windows.Forms.RadioButton()
        Me.optUpgrade1 = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtUpgradeURL = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.General = New System.Windows.Forms.TabPage()
        Me.chkFixWindow = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdChangeFolder = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbFileName = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cmbLanguage = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tab1 = New System.Windows.Forms.TabControl()
        Me.Measurements = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NortaVio = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtInitialCatalog = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.txtDataSource = New System.Windows.Forms.TextBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.lblConnection = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Upgrades.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.txtWeeks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.General.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab1.SuspendLayout()
        Me.Measurements.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.NortaVio.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(272, 297)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Tag = "Res11_Button_01"
        Me.OK_Button.Text = "*V redu"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(345, 297)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Tag = "Res11_Button_02"
        Me.Cancel_Button.Text = "*Prekliči"
        '
        'Upgrades
        '
        Me.Upgrades.Controls.Add(Me.chkUpgradeNotify)
        Me.Upgrades.Controls.Add(Me.GroupBox7)
        Me.Upgrades.Controls.Add(Me.GroupBox5)
        Me.Upgrades.Location = New System.Drawing.Point(4, 22)
        Me.Upgrades.Name = "Upgrades"
        Me.Upgrades.Padding = New System.Windows.Forms.Padding(3)
        Me.Upgrades.Size = New System.Drawing.Size(392, 251)
        Me.Upgrades.TabIndex = 2
        Me.Upgrades.Tag = "Res21_Frm_Options_20"
        Me.Upgrades.Text = "*Posodobitve"
        Me.Upgrades.UseVisualStyleBackColor = True
        '
        'chkUpgradeNotify
        '
        Me.chkUpgradeNotify.Location = New System.Drawing.Point(39, 217)
        Me.chkUpgradeNotify.Name = "chkUpgradeNotify"
        Me.chkUpgradeNotify.Size = New System.Drawing.Size(334, 25)
        Me.chkUpgradeNotify.TabIndex = 3
        Me.chkUpgradeNotify.Tag = "Res21_Frm_Options_27"
        Me.chkUpgradeNotify.Text = "*Obvestilo o razpoložljivi nadgradnji naprave"
        Me.chkUpgradeNotify.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.txtWeeks)
        Me.GroupBox7.Controls.Add(Me.optUpgrade3)
        Me.GroupBox7.Controls.Add(Me.optUpgrade2)
        Me.GroupBox7.Controls.Add(Me.optUpgrade1)
        Me.GroupBox7.Controls.Add(Me.PictureBox3)
        Me.GroupBox7.Location = New System.Drawing.Point(19, 92)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(354, 115)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Tag = "Res21_Frm_Options_23"
        Me.GroupBox7.Text = "*Samodejno preverjanje posodobitev"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(240, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Tag = "Res12_Time_16"
        Me.Label10.Text = "*tednov"
        '
        'txtWeeks
        '
        Me.txtWeeks.Location = New System.Drawing.Point(192, 54)
        Me.txtWeeks.Maximum = New Decimal(New Integer() {54, 0, 0, 0})
        Me.txtWeeks.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtWeeks.Name = "txtWeeks"
        Me.txtWeeks.Size = New System.Drawing.Size(42, 20)
        Me.txtWeeks.TabIndex = 10
        Me.txtWeeks.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optUpgrade3
        '
        Me.optUpgrade3.AutoSize = True
        Me.optUpgrade3.Location = New System.Drawing.Point(118, 80)
        Me.optUpgrade3.Name = "optUpgrade3"
        Me.optUpgrade3.Size = New System.Drawing.Size(160, 17)
        Me.optUpgrade3.TabIndex = 9
        Me.optUpgrade3.TabStop = True
        Me.optUpgrade3.Tag = "Res21_Frm_Options_25"
        Me.optUpgrade3.Text = "*Ni samodejnega preverjanja"
        Me.optUpgrade3.UseVisualStyleBackColor = True
        '
        'optUpgrade2
        '
        Me.optUpgrade2.Location = New System.Drawing.Point(118, 52)
        Me.optUpgrade2.Name = "optUpgrade2"
        Me.optUpgrade2.Size = New System.Drawing.Size(68, 20)
        Me.optUpgrade2.TabIndex = 9
        Me.optUpgrade2.TabStop = True
        Me.optUpgrade2.Tag = "Res21_Frm_Options_26"
        Me.optUpgrade2.Text = "*Vsakih"
        Me.optUpgrade2.UseVisualStyleBackColor = True
        '
        'optUpgrade1
        '
        Me.optUpgrade1.AutoSize = True
        Me.optUpgrade1.Location = New System.Drawing.Point(118, 29)
        Me.optUpgrade1.Name = "optUpgrade1"
        Me.optUpgrade1.Size = New System.Drawing.Size(168, 17)
        Me.optUpgrade1.TabIndex = 9
        Me.optUpgrade1.TabStop = True
        Me.optUpgrade1.Tag = "Res21_Frm_Options_24"
        Me.optUpgrade1.Text = "*Ob vsakem zagonu programa"
        Me.optUpgrade1.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(20, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(37, 34)
        Me.PictureBox3.TabIndex = 8
        Me.PictureBox3.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtUpgradeURL)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(354, 71)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Tag = "Res21_Frm_Options_21"
        Me.GroupBox5.Text = "*Lokacija posodobitev"
        '
        'txtUpgradeURL
        '
        Me.txtUpgradeURL.Location = New System.Drawing.Point(118, 25)
        Me.txtUpgradeURL.Name = "txtUpgradeURL"
        Me.txtUpgradeURL.Size = New System.Drawing.Size(215, 20)
        Me.txtUpgradeURL.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(17, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Tag = "Res21_Frm_Options_22"
        Me.Label9.Text = "*IP naslov:"
        '
        'General
        '
        Me.General.Controls.Add(Me.chkFixWindow)
        Me.General.Controls.Add(Me.GroupBox3)
        Me.General.Controls.Add(Me.GroupBox2)
        Me.General.Controls.Add(Me.GroupBox1)
        Me.General.Location = New System.Drawing.Point(4, 22)
        Me.General.Name = "General"
        Me.General.Padding = New System.Windows.Forms.Padding(3)
        Me.General.Size = New System.Drawing.Size(392, 251)
        Me.General.TabIndex = 0
        Me.General.Tag = "Res21_Frm_Options_01"
        Me.General.Text = "*Splošno"
        Me.General.UseVisualStyleBackColor = True
        '
        'chkFixWindow
        '
        Me.chkFixWindow.AutoSize = True
        Me.chkFixWindow.Location = New System.Drawing.Point(34, 229)
        Me.chkFixWindow.Name = "chkFixWindow"
        Me.chkFixWindow.Size = New System.Drawing.Size(123, 17)
        Me.chkFixWindow.TabIndex = 6
        Me.chkFixWindow.Tag = "Res21_Frm_Options_07"
        Me.chkFixWindow.Text = "*Shrani položaj okna"
        Me.chkFixWindow.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListView1)
        Me.GroupBox3.Controls.Add(Me.cmdChangeFolder)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(354, 76)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Tag = "Res21_Frm_Options_06"
        Me.GroupBox3.Text = "*Lokacije datotek"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(17, 19)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Scrollable = False
        Me.ListView1.Size = New System.Drawing.Size(247, 46)
        Me.ListView1.TabIndex = 6
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 75
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 200
        '
        'cmdChangeFolder
        '
        Me.cmdChangeFolder.Location = New System.Drawing.Point(270, 33)
        Me.cmdChangeFolder.Name = "cmdChangeFolder"
        Me.cmdChangeFolder.Size = New System.Drawing.Size(78, 23)
        Me.cmdChangeFolder.TabIndex = 7
        Me.cmdChangeFolder.Tag = "Res11_Button_17"
        Me.cmdChangeFolder.Text = "*Spremeni"
        Me.cmdChangeFolder.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbFileName)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 78)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(354, 60)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "Res21_Frm_Options_04"
        Me.GroupBox2.Text = "*Shranjevanje podatkov"
        '
        'cmbFileName
        '
        Me.cmbFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileName.FormattingEnabled = True
        Me.cmbFileName.Location = New System.Drawing.Point(164, 22)
        Me.cmbFileName.Name = "cmbFileName"
        Me.cmbFileName.Size = New System.Drawing.Size(173, 21)
        Me.cmbFileName.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "Res21_Frm_Options_05"
        Me.Label3.Text = "*Predlagano ime datoteke:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.cmbLanguage)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 57)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "Res21_Frm_Options_02"
        Me.GroupBox1.Text = "*Mednarodno"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(16, 19)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(37, 34)
        Me.PictureBox2.TabIndex = 7
        Me.PictureBox2.TabStop = False
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.FormattingEnabled = True
        Me.cmbLanguage.Location = New System.Drawing.Point(164, 24)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(173, 21)
        Me.cmbLanguage.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(72, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Tag = "Res21_Frm_Options_03"
        Me.Label1.Text = "*Jezik:"
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.General)
        Me.Tab1.Controls.Add(Me.Upgrades)
        Me.Tab1.Controls.Add(Me.Measurements)
        Me.Tab1.Controls.Add(Me.NortaVio)
        Me.Tab1.Location = New System.Drawing.Point(12, 12)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.SelectedIndex = 0
        Me.Tab1.Size = New System.Drawing.Size(400, 277)
        Me.Tab1.TabIndex = 4
        '
        'Measurements
        '
        Me.Measurements.Controls.Add(Me.GroupBox4)
        Me.Measurements.Location = New System.Drawing.Point(4, 22)
        Me.Measurements.Name = "Measurements"
        Me.Measurements.Size = New System.Drawing.Size(392, 251)
        Me.Measurements.TabIndex = 3
        Me.Measurements.Tag = "Res21_Frm_Options_30"
        Me.Measurements.Text = "*Meritve"
        Me.Measurements.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ListView2)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 15)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(354, 217)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Tag = "Res21_Frm_Options_31"
        Me.GroupBox4.Text = "*Privzeti pogled merilnega lista"
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView2.Location = New System.Drawing.Point(19, 29)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(317, 171)
        Me.ListView2.TabIndex = 1
        Me.ListView2.TabStop = False
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Width = 185
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Width = 110
        '
        'NortaVio
        '
        Me.NortaVio.Controls.Add(Me.GroupBox6)
        Me.NortaVio.Location = New System.Drawing.Point(4, 22)
        Me.NortaVio.Name = "NortaVio"
        Me.NortaVio.Size = New System.Drawing.Size(392, 251)
        Me.NortaVio.TabIndex = 4
        Me.NortaVio.Tag = "Res21_Frm_Options_60"
        Me.NortaVio.Text = "*NortaVio"
        Me.NortaVio.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtInitialCatalog)
        Me.GroupBox6.Controls.Add(Me.txtPassword)
        Me.GroupBox6.Controls.Add(Me.txtUserID)
        Me.GroupBox6.Controls.Add(Me.txtDataSource)
        Me.GroupBox6.Controls.Add(Me.cmdTest)
        Me.GroupBox6.Controls.Add(Me.lblConnection)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Location = New System.Drawing.Point(19, 17)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(354, 217)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Tag = "Res21_Frm_Options_NortaVioConnect"
        Me.GroupBox6.Text = "*NortaVio povezava"
        '
        'txtInitialCatalog
        '
        Me.txtInitialCatalog.Location = New System.Drawing.Point(155, 114)
        Me.txtInitialCatalog.MaxLength = 100
        Me.txtInitialCatalog.Name = "txtInitialCatalog"
        Me.txtInitialCatalog.Size = New System.Drawing.Size(180, 20)
        Me.txtInitialCatalog.TabIndex = 11
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(155, 88)
        Me.txtPassword.MaxLength = 100
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(180, 20)
        Me.txtPassword.TabIndex = 10
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(155, 62)
        Me.txtUserID.MaxLength = 100
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(180, 20)
        Me.txtUserID.TabIndex = 9
        '
        'txtDataSource
        '
        Me.txtDataSource.Location = New System.Drawing.Point(155, 36)
        Me.txtDataSource.MaxLength = 100
        Me.txtDataSource.Name = "txtDataSource"
        Me.txtDataSource.Size = New System.Drawing.Size(180, 20)
        Me.txtDataSource.TabIndex = 8
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(26, 158)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(112, 23)
        Me.cmdTest.TabIndex = 12
        Me.cmdTest.Tag = "Res11_Button_TestConnection"
        Me.cmdTest.Text = "*Test povezave"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'lblConnection
        '
        Me.lblConnection.Location = New System.Drawing.Point(155, 163)
        Me.lblConnection.Name = "lblConnection"
        Me.lblConnection.Size = New System.Drawing.Size(180, 15)
        Me.lblConnection.TabIndex = 0
        Me.lblConnection.Text = "*OK"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(23, 117)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Tag = "Res21_Frm_Options_InitialCatalog"
        Me.Label7.Text = "*Podatkovna baza:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(23, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Tag = "Res21_Frm_Options_Password"
        Me.Label6.Text = "*Geslo:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(23, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "Res21_Frm_Options_UserID"
        Me.Label5.Text = "*Uporabniški ID:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(23, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "Res21_Frm_Options_DataSource"
        Me.Label4.Text = "*Podatkovni vir:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(118, 25)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(215, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Tag = "Res21_Frm_Options_22"
        Me.Label2.Text = "IP naslov:"
        '
        'frmMoznosti
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(425, 332)
        Me.Controls.Add(Me.Tab1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMoznosti"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "Res21_Frm_Options_00"
        Me.Text = "Možnosti"
        Me.Upgrades.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.txtWeeks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.General.ResumeLayout(False)
        Me.General.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab1.ResumeLayout(False)
        Me.Measurements.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.NortaVio.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FolderDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Upgrades As System.Windows.Forms.TabPage
    Friend WithEvents chkUpgradeNotify As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtWeeks As System.Windows.Forms.NumericUpDown
    Friend WithEvents optUpgrade3 As System.Windows.Forms.RadioButton
    Friend WithEvents optUpgrade2 As System.Windows.Forms.RadioButton
    Friend WithEvents optUpgrade1 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUpgradeURL As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents General As System.Windows.Forms.TabPage
    Friend WithEvents chkFixWindow As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdChangeFolder As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFileName As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tab1 As System.Windows.Forms.TabControl
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Measurements As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NortaVio As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInitialCatalog As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtDataSource As System.Windows.Forms.TextBox
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents lblConnection As System.Windows.Forms.Label
End Class
