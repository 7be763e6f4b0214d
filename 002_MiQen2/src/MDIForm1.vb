' Designer-side part of the main window class. It declares the menus, toolbar, status bar, serial
' port, timer, image lists and file dialogs as WithEvents fields so that event handlers elsewhere
' in the class can bind to them, plus two public state fields. The constructor builds the controls
' through InitializeComponent, and Dispose releases the designer's component container before
' handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIForm1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before the constructor body, so this flag is already True by the time
    ''' InitializeComponent runs.
    ''' </summary>
    Public RefreshFavorites As Boolean = True
    ''' <summary>
    ''' Holds Nothing until something assigns it, so code reading it must allow for Nothing.
    ''' </summary>
    Public ActiveChildName As String

    ''' <summary>
    ''' Every WithEvents control field stays Nothing until InitializeComponent creates it, so no
    ''' handler bound to those controls can fire before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The disposing argument is True only for an explicit Dispose call and False when the
            ' finalizer runs, so managed components are released only in the first case. The
            ' components container can also be Nothing if no non-control component was ever added
            ' to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form still releases its window handle and
            ' child controls even when disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents means that assigning a new control instance to one
    ''' automatically moves its Handles-clause event handlers over to the new object.
    ''' </summary>
    Friend WithEvents mnuCommunication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSimulation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuInteractiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMemoryInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblAddress As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtAddress As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents lblDevice As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFavorites As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdGoto As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cmdRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRename As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents IzbrišiVseToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdConnectionSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdConnectionsAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents lblKomunikacija As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSeparator0 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A SerialPort raises DataReceived and its error events on a worker thread, so handlers for it
    ''' must marshal back to the UI thread before touching any control here.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handler
    ''' can update controls directly, but a long-running handler blocks the window.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Error1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents imgDevices As System.Windows.Forms.ImageList
    Friend WithEvents OpenSettDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuOpenSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenMMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgMeasGroups As System.Windows.Forms.ImageList
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmdOpen As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents CmdOpenSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmdOpenData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdOpenMMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenDataDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CmdExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuStatistics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdMyDevices As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These three save dialogs are separate instances, so each one keeps its own Filter, FileName
    ''' and starting folder between uses.
    ''' </summary>
    Friend WithEvents SaveSettMyDev As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveSettDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveDataDlg As System.Windows.Forms.SaveFileDialog
End Class
