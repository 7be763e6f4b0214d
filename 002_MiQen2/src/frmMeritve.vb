' Shows measurement pages as tabs, each holding a grid and, where supported, a graph panel, and
' refreshes them on TimerOnLine. Each tick opens the link through MyComm (unless simulating), asks
' MyMeasurements to refresh, and closes the link again; three failed refreshes in a row stop the
' timer. Changing tabs stops the timer, runs one tick at once, sets the graph and recorder buttons
' from the page's Info, and restarts the timer. The context menu is rebuilt per page from
' Info.PopUp, and every item's Name routes its click through one shared handler. A recorder
' request made while Komuniciram is set is stored in ShowRecorder and carried out at the end of
' the next tick that gets past its guard.
Imports System.Windows.Forms.DataVisualization
Imports System.Drawing
Imports System.Threading
Public Class frmMeritve
    ''' <summary>
    ''' Set only by ButtonRecorder_Click while Komuniciram is True; cleared by the tick that then
    ''' opens frmRecorder.
    ''' </summary>
    Dim ShowRecorder As Boolean = False
    Private Sub frmMeritve_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The parent's active-child name is set before ZakleniToolbarMDI runs, so that call sees
        ' this form as active.
        MDIForm1.ActiveChildName = "frmMeritve"
        ZakleniToolbarMDI()
    End Sub
    Private Sub frmMeritve_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.WindowState = FormWindowState.Maximized
        LoadResStrings(Me)
        ToolBar.Visible = False
    End Sub

    ''' <summary>
    ''' Leaving the form stops periodic refresh; the handlers shown here re-enable the timer only on
    ''' a tab change.
    ''' </summary>
    Private Sub frmMeritve_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        TimerOnLine.Enabled = False
    End Sub

   
    ''' <summary>
    ''' The popup's vertical offset is the sum of item heights plus 3 px per item; for example,
    ''' three 25 px items give 84, and the menu opens at (40, 83) relative to ToolStrip2.
    ''' </summary>
    Private Sub cmdSimulation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSimulation.Click
        Dim iPosition As Integer
        For Each o As Object In ToolStrip2.items
            iPosition = iPosition + o.height + 3
        Next

        PopupSimulation.Show(ToolStrip2, 40, iPosition - 1)

    End Sub

    Private Sub cmdMeasurements_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMeasurements.Click

        RefreshCommunication("RefreshButton", True) 'prisilimo zaženemo

    End Sub

    Sub TimerOnLine_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOnLine.Tick
        ' Counts refreshes that failed in a row. Static, so it keeps its value across ticks and is
        ' cleared by a successful refresh or when it stops the timer.
        Static BadCount As Byte
        ' A tick that arrives while Komuniciram is True does nothing.
        If Komuniciram = True Then Exit Sub
        ' When not simulating and the link cannot be opened, the timer stops and
        ' RefreshCommunication is forced; BadCount is left unchanged on this path.
        If Not MyMeasurements.Simulation AndAlso Not MyComm.On_Start() Then
            TimerOnLine.Enabled = False
            MyComm.Off_Stop()
            RefreshCommunication("RefreshButton", True) 'prisilimo zaženemo Refresh
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        ' A False from RefreshOnTimer counts as a failure. With fail, fail, success the count goes
        ' back to 0, but with three failures it resets and the timer stops, plus a forced refresh
        ' in live mode.
        If Not MyMeasurements.RefreshOnTimer Then
            BadCount += 1
            If BadCount = 3 Then
                BadCount = 0
                TimerOnLine.Enabled = False
                If Not MyMeasurements.Simulation Then RefreshCommunication("RefreshButton", True)  'prisilimo zaženemo Refresh
            End If
        Else
            BadCount = 0
        End If
        ' Simulation waits 200 ms on the UI thread, while live mode closes the link opened by
        ' On_Start for this tick.
        If MyMeasurements.Simulation Then
            Thread.Sleep(200)
        Else
            MyComm.Off_Stop()
        End If

        Me.Cursor = Cursors.Default
        ' The deferred recorder dialog opens only after the cursor is restored, and the flag is
        ' cleared first so it opens once.
        If ShowRecorder = True Then
            ShowRecorder = False
            frmRecorder.ShowDialog()
            Exit Sub
        End If
    End Sub

    Private Sub frmMeritve_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' The info label fills the space left on ToolStrip1; for example, 800 - 100 - 150 - 5
        ' gives 545 px.
        lblMeasInfo.Width = ToolStrip1.Width - ToolStripLabel2.Width - ToolStripLabel3.Width - 5
        lblMeasInfo.Height = ToolStripLabel3.Height

    End Sub

    Private Sub TabControlMeas_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlMeas.SelectedIndexChanged
        Dim TabEx As TabPage
        Dim Page As objMeasPage
        Dim Grid As objMeasGrid
        ' BrFlag is 1 only while DoEvents handles pending messages with the timer already off.
        BrFlag = 1
        TimerOnLine.Enabled = False
        Application.DoEvents()
        BrFlag = 0
        ' With no tabs left, the method returns and the timer stays disabled.
        If TabControlMeas.TabCount = 0 Then Exit Sub
        TabEx = TabControlMeas.SelectedTab
        ' The new page is refreshed at once by calling the tick handler directly, before the timer
        ' is enabled again.
        TimerOnLine_Tick(Nothing, Nothing)
        ' The page is looked up by the tab's Name, and the grid is the tab's control named "Grid".
        Page = MyMeasurements.Pages(TabEx.Name)
        Grid = CType(TabEx.Controls.Item("Grid"), objMeasGrid)
        If Page.Info.GraphicSupported Then
            ButtonGraphic.Enabled = True
        Else
            ButtonGraphic.Enabled = False
        End If
        If Page.Info.RecorderSupported Then
            ButtonRecorder.Enabled = True
        Else
            ButtonRecorder.Enabled = False
        End If

        OznaciGradnik(Grid)
        TimerOnLine.Enabled = True

    End Sub

    Private Sub ButtonTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTable.Click
        ' Any failing step, such as a page without GraphPanel or Graphics, is skipped and the
        ' remaining steps still run.
        On Error Resume Next
        TabControlMeas.SelectedTab.Controls.Item("Grid").Visible = True
        TabControlMeas.SelectedTab.Controls.Item("GraphPanel").Visible = False
        MyMeasurements.Pages(TabControlMeas.SelectedTab.Name).Graphics.Visible = False
        OznaciGradnik(TabControlMeas.SelectedTab.Controls.Item("Grid"))

    End Sub

    ''' <summary>
    ''' This has no error trap; it relies on the button being enabled only for pages whose
    ''' Info.GraphicSupported is True.
    ''' </summary>
    Private Sub ButtonGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGraphic.Click
        TabControlMeas.SelectedTab.Controls.Item("Grid").Visible = False
        TabControlMeas.SelectedTab.Controls.Item("GraphPanel").Visible = True
        MyMeasurements.Pages(TabControlMeas.SelectedTab.Name).Graphics.Visible = True
    End Sub

    ''' <summary>
    ''' Legend.Position.Height is a percentage of the chart height. The font grows from 6 in 0.5
    ''' steps while the next size's text height times item count times Factor still fits, up to 18.
    ''' For example, a 400 px chart at 25% gives 100 px, so 4 items with Factor 1 grow while each
    ''' line stays at 25 px or less.
    ''' </summary>
    Public Sub AutoFitLegend(ByVal Legend As Charting.Legend, ByVal ChartHeight As Single, ByVal ItemsOffset As Short, ByVal Factor As Single)
        Dim mGraphics As Graphics
        Dim Font_Size As Single

        mGraphics = CreateGraphics()

        ' Calculate the pixel size of the legend
        Dim legendheight As Single = (Legend.Position.Height * ChartHeight) / 100.0F

        Font_Size = 6
        Dim itemCount As Byte

        'Get the count of legend items
        itemCount = Legend.CustomItems.Count + ItemsOffset

        ' With zero items the product would always be 0 and the font would run to 18, so at least
        ' ItemsOffset + 1 items are assumed.
        If itemCount = 0 Then itemCount = ItemsOffset + 1
        Do While Font_Size < 18 AndAlso MeasureTestHeight(mGraphics, Font_Size + 0.5F) * itemCount * Factor <= legendheight
            Font_Size = Font_Size + 0.5
        Loop
        mGraphics.Dispose()

        Legend.Font = New Font("Arial", Font_Size)
    End Sub
    ''' <summary>
    ''' The height of "Test" at the given size serves as the line height, and the Using block
    ''' disposes the temporary font.
    ''' </summary>
    Private Function MeasureTestHeight(ByVal g As Graphics, ByVal size As Single) As Single
        Using f As New Font("Arial", size)
            Return g.MeasureString("Test", f).Height
        End Using
    End Function
    ''' <summary>
    ''' The menu is cleared and rebuilt on each call. Each item's fourth argument becomes its Name,
    ''' which PopUpGrid_Click dispatches on, so the key "CopySepatate" must match exactly here, in
    ''' the final enable check and in the handler.
    ''' </summary>
    Public Sub PopUpMeassurements()
        Dim CopyEvent As String
        Dim Page As objMeasPage
        Dim Chart As Boolean
        Page = MyMeasurements.Pages(TabControlMeas.SelectedTab.Name)
        CopyEvent = "Copy"
        Chart = False
        If Page.Info.GraphicSupported AndAlso Page.Graphics.Visible Then
            Chart = True
            CopyEvent = "CopyChart"
        End If
        PopupGrid.Items.Clear()
        PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_B20"), MDIForm1.mnuCopy.Image, New System.EventHandler(AddressOf PopUpGrid_Click), CopyEvent))
        If Page.Info.GraphicSupported Then
            If Not Page.Graphics.Visible Then
                PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_Meas_CopySeparate"), Nothing, New System.EventHandler(AddressOf PopUpGrid_Click), "CopySepatate"))
            End If
        Else
            PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_Meas_CopySeparate"), Nothing, New System.EventHandler(AddressOf PopUpGrid_Click), "CopySepatate"))
        End If
        ' Extra sections depend on exact matches of Info.PopUp strings, such as "Std&ExtRel",
        ' "Std&ResMM", "NoSep&ResAl" and "Std&1Har".
        If Page.Info.PopUp = "Std&ExtRel" Then
            PopupGrid.Items.Add(New ToolStripSeparator())
            Dim ExternalRelay As New ToolStripMenuItem(ResLang.GetString("Res10_Meas_ExtRelOn"), ImgPopup.Images.Item("RelayON"), New System.EventHandler(AddressOf PopUpGrid_Click), "ExternalRelayON")
            ExternalRelay.Enabled = MyMeasurements.ExternalRelayEnabled
            PopupGrid.Items.Add(ExternalRelay)
            ExternalRelay = New ToolStripMenuItem(ResLang.GetString("Res10_Meas_ExtRelOff"), ImgPopup.Images.Item("RelayOFF"), New System.EventHandler(AddressOf PopUpGrid_Click), "ExternalRelayOFF")
            ExternalRelay.Enabled = MyMeasurements.ExternalRelayEnabled
            PopupGrid.Items.Add(ExternalRelay)
        End If
        PopupGrid.Items.Add(New ToolStripSeparator())
        PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_Meas_Hold"), ImgPopup.Images.Item("Hold"), New System.EventHandler(AddressOf PopUpGrid_Click), "Hold"))
        PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_MDI_0"), MDIForm1.cmdRefresh.Image, New System.EventHandler(AddressOf PopUpGrid_Click), "Refresh"))
        If Page.Info.PopUp = "Std&ResMM" Then
            PopupGrid.Items.Add(New ToolStripSeparator())
            PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_Meas_ResetMinMax"), ImgPopup.Images.Item("Reset"), New System.EventHandler(AddressOf PopUpGrid_Click), "ResetMinMax"))
        End If      
        If Page.Info.PopUp = "NoSep&ResAl" Then
            PopupGrid.Items.Add(New ToolStripSeparator())
            PopupGrid.Items.Add(New ToolStripMenuItem(ResLang.GetString("Res10_Meas_ResetAlarms"), ImgPopup.Images.Item("Reset"), New System.EventHandler(AddressOf PopUpGrid_Click), "ResetAlarms"))
        End If
        ' The first-harmonic toggle appears only while the chart is shown, and its check state is
        ' initialized from the page's graphics.
        If Page.Info.PopUp = "Std&1Har" And Chart Then
            PopupGrid.Items.Add(New ToolStripSeparator())
            Dim ShowFirstHarmonic As New ToolStripMenuItem(ResLang.GetString("Res90_126_Har_ShowFirst"), Nothing, New System.EventHandler(AddressOf PopUpGrid_Click), "ShowFirstHarmonic")
            ShowFirstHarmonic.Checked = Page.Graphics.ShowFirstHarmonic_Bands
            ShowFirstHarmonic.CheckOnClick = True
            PopupGrid.Items.Add(ShowFirstHarmonic)
        End If
        ' Pages marked "NoSeparate" or "NoSep&ResAl" keep the separate-copy item but disabled.
        If PopupGrid.Items.ContainsKey("CopySepatate") AndAlso (Page.Info.PopUp = "NoSeparate" Or Page.Info.PopUp = "NoSep&ResAl") Then PopupGrid.Items.Item("CopySepatate").Enabled = False
        ' Hold can be chosen only while the timer is running.
        PopupGrid.Items.Item("Hold").Enabled = TimerOnLine.Enabled
    End Sub
    Sub PopUpGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Dispatch is late-bound on the clicked item's Name. The reset and relay cases only set
        ' properties on MyMeasurements, and the cursor is restored after every case.
        Select Case sender.Name
            Case "Copy"
                MDIForm1.Cursor = Cursors.WaitCursor
                MyMeasurements.CopyMeasurements()
            Case "CopyChart"
                MDIForm1.Cursor = Cursors.WaitCursor
                MyMeasurements.Pages(TabControlMeas.SelectedTab.Name).Graphics.CopyChart(TabControlMeas.SelectedTab.Controls.Item("GraphPanel"))
            Case "CopySepatate"
                MDIForm1.Cursor = Cursors.WaitCursor
                MyMeasurements.CopyMeasurements(True)
            Case "Hold"
                ' Hold only stops the timer; Refresh restarts updates through
                ' RefreshCommunication.
                TimerOnLine.Enabled = False
            Case "Refresh"
                RefreshCommunication("RefreshButton", True)
            Case "ResetMinMax"
                MyMeasurements.ResetMinMax = True
            Case "ResetAlarms"
                MyMeasurements.ResetAlarms = True
            Case "ExternalRelayON"
                MyMeasurements.ExternalRelayAction = 1
            Case "ExternalRelayOFF"
                MyMeasurements.ExternalRelayAction = 0
            Case "ShowFirstHarmonic"
                MyMeasurements.Pages(TabControlMeas.SelectedTab.Name).Graphics.ShowFirstHarmonic_Bands = sender.Checked
        End Select
        MDIForm1.Cursor = Cursors.Default
    End Sub
    Private Sub ButtonRecorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecorder.Click
        ' The recorder needs live refresh; if the timer is off, a message is shown, and if a
        ' transfer is running, opening is deferred to the tick.
        If Not TimerOnLine.Enabled Then
            MsgRefreshMeasurements()
            Exit Sub
        End If
        If Komuniciram Then
            ShowRecorder = True
            Exit Sub
        End If
        frmRecorder.ShowDialog()
    End Sub
End Class
