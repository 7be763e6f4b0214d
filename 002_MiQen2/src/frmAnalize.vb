''' <summary>
''' Shows analysis results as tabs on a maximised form. ShowAnalyzes rebuilds the tab control from
''' MyAnalyzes.Parts: it unbinds grid data sources, disposes the old pages, then adds a summary tab
''' and one tab for each recorder, alarm or quality part. The toolbar buttons start a memory read or
''' open data from XML or MMC. Tab switching works as a pair: Selecting sets a wait cursor, and
''' SelectedIndexChanged focuses any recorder page and then restores the cursor.
''' </summary>
Public Class frmAnalize

    Public PageQuality As objPageQuality

    Private Sub frmAnalize_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Also resets any wait cursor left over from a rebuild or tab switch.
        MDIForm1.ActiveChildName = "frmAnalize"    'Da nago ve kateri podokno je aktivno
        ZakleniToolbarMDI()
        MDIForm1.Cursor = Cursors.Default
    End Sub

    Private Sub frmAnalize_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        LoadResStrings(Me)
    End Sub

    Private Sub cmdRead_Click(sender As Object, e As EventArgs) Handles cmdRead.Click
        RefreshCommunication("ReadMemory", True, "")
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        OpenData(1)  'Iz XML datoteke
    End Sub

    Private Sub cmdOpenMMC_Click(sender As Object, e As EventArgs) Handles cmdOpenMMC.Click
        OpenData(2)  'Iz MMC pomnilnika
    End Sub

    Private Sub frmAnalize_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' lblInfo fills the width the two fixed labels leave, minus a 5 pixel margin; for example
        ' a 800 wide strip with labels of 100 and 60 gives 635.
        lblInfo.Width = ToolStrip1.Width - ToolStripLabel2.Width - ToolStripLabel3.Width - 5
        lblInfo.Height = ToolStripLabel3.Height
    End Sub

    Public Sub ShowAnalyzes(ByVal Source As String)
        Dim TabP As TabPage
        Dim TabR As TabPage
        Dim PartName As KeyValuePair(Of String, clsMemoryPart)

        ' Must run while the old pages still exist, because it walks the current tabs to unbind
        ' their grids.
        ClearDataSource()
        lblInfo.Text = Source
        If ToolStrip2.Visible Then
            ToolStrip2.Visible = False
            PictureToolStrip.Visible = False
        End If
        ' Hidden during the rebuild so each added page is not drawn one by one.
        TabControlAnalyzis.Visible = False
        ' Copied to an array first because Clear only removes the pages; the loop then disposes
        ' them.
        Dim OldPages As TabPage() = TabControlAnalyzis.TabPages.Cast(Of TabPage).ToArray()
        TabControlAnalyzis.TabPages.Clear()
        For Each OldPage As TabPage In OldPages
            OldPage.Dispose()
        Next
        TabControlAnalyzis.Dock = DockStyle.Fill
        'Naredi zavihek s povzetkom
        TabR = New TabPage(ResLang.GetString("Res85_MemorySummary"))
        TabR.Name = "Summary"
        TabR.Controls.Add((New objPageReport).PanelMain)
        TabControlAnalyzis.TabPages.Add(TabR)

        ' Parts of any other type get no tab, but the status bar still advances one step for every
        ' part.
        For Each PartName In MyAnalyzes.Parts
            Select Case PartName.Value.PartType
                Case eMemoryPartType.Recorder
                    TabP = New TabPage(PartName.Value.Text)
                    TabP.Name = PartName.Value.TableName
                    TabP.Controls.Add((New objPageRecorder(PartName.Value)))
                    TabControlAnalyzis.TabPages.Add(TabP)
                    TabP.CausesValidation = False
                Case eMemoryPartType.Alarm
                    TabP = New TabPage(PartName.Value.Text)
                    TabP.Name = PartName.Value.TableName
                    TabP.Controls.Add((New objPageAlarms(PartName.Value)))
                    TabControlAnalyzis.TabPages.Add(TabP)
                    TabP.CausesValidation = False
                Case eMemoryPartType.Quality
                    ' Overwritten for each quality part, so only the last one stays reachable; its
                    ' report style comes from the device entry for the analysis type.
                    PageQuality = New objPageQuality(PartName.Value.TableName, Xb_Deklaracije.MySMA.Devices(Xb_Deklaracije.MyAnalyzes.TypeOM).QualityReportStyle)
                    TabP = New TabPage(PartName.Value.Text)
                    TabP.Name = PartName.Value.TableName
                    TabP.Controls.Add(PageQuality.PanelEvents)
                    TabP.Controls.Add(PageQuality.PanelMain)
                    TabControlAnalyzis.TabPages.Add(TabP)
            End Select

            MdiStatusBar_Povecaj(1)
        Next
        TabControlAnalyzis.Visible = True
        ' Activating raises the Activated handler, which restores the default cursor.
        Activate()
    End Sub

    Private Sub ClearDataSource()
        Dim OB As Object = Nothing
        Dim TP As TabPage
        Dim Obj As Object
        Dim ChildObj As Object
        Dim ObjChild As Object

        For Each TP In TabControlAnalyzis.TabPages
            For Each Obj In TP.Controls
                ' Controls are matched by type name and called late bound, only one level below
                ' each page.
                If Obj.GetType.Name = "objPageRecorder" Then  'Grid
                    OB = Obj
                    For Each ChildObj In OB.Controls
                        If ChildObj.GetType.Name = "objRecorderGridView" Then
                            ' Detaches the grid from its data before the page is disposed.
                            ChildObj.DataSource = Nothing
                        End If
                    Next
                End If
                If Obj.GetType.Name = "objPageAlarms" Then  'Grid
                    OB = Obj
                    For Each ObjChild In OB.Controls
                        If ObjChild.GetType.Name = "objAlarmGridView" Then   'v Alarm GridView
                            ObjChild.DataSource = Nothing
                        End If
                    Next
                End If
            Next
        Next
    End Sub

    Private Sub TabControlAnalyzis_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlAnalyzis.SelectedIndexChanged
        Dim Obj As Object

        ' Clearing the pages can raise this event with no tabs, when SelectedTab would be Nothing.
        If TabControlAnalyzis.TabPages.Count = 0 Then Exit Sub
        MDIForm1.Cursor = Cursors.WaitCursor
        Try
            For Each Obj In TabControlAnalyzis.SelectedTab.Controls
                If Obj.GetType.Name = "objPageRecorder" Then
                    Obj.SetFocus()
                End If
            Next
        Catch
        Finally
            MDIForm1.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub TabControlAnalyzis_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControlAnalyzis.Selecting
        If TabControlAnalyzis.TabPages.Count = 0 Then Exit Sub
        ' Cleared again in the Finally of SelectedIndexChanged.
        MDIForm1.Cursor = Cursors.WaitCursor
    End Sub
End Class
