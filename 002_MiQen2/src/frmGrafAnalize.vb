''' <summary>
''' Builds a tabbed chart view over MyAnalyzes as an MDI child and locks MDIForm1's toolbars and
''' menu while it is open. Load adds a tab for each Scope or PowerQuality part that has both dates
''' readable as dates. Each tab holds a chart page with a scroll and a toolbar bound to it, and an
''' ITIC tab is added when MyApp.OMcustom.ITICcurve is set. Disposed restores the MDI controls.
''' Resize and tab selection find child controls by type name and call into them late-bound.
''' </summary>
Public Class frmGrafAnalize
    Private Sub frmGrafAnalize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MDIForm1.Cursor = Cursors.WaitCursor
        ' Any runtime error in the build jumps to L0, which resets the cursor, shows an error
        ' message and closes the form.
        On Error GoTo L0

        LoadResStrings(Me)

        Me.MdiParent = MDIForm1

        ' These are hidden here and shown again in the Disposed handler, so the two lists must
        ' stay in step.
        MDIForm1.ToolGeneral.Visible = False
        MDIForm1.ToolCommands.Visible = False
        MDIForm1.CmdPreview.Visible = False
        MDIForm1.ToolStrip2.Visible = False
        MDIForm1.MainMenu1.Enabled = False

        Dim MyPageGraph As TabPage

        Dim MyChartPageRecorder As Object
        Dim MyChartToolbarRecorder As objChartToolbar

        Dim MyChartPageQuality As Object
        Dim MyChartToolbarQuality As objChartToolbar
        Dim TabITIC As TabPage

        Dim Frequency As Int16

        Me.TabCharts.TabPages.Clear()

        ' Parts of other types, or without both dates, are skipped silently and get no tab.
        For Each Omejitev As KeyValuePair(Of String, clsMemoryPart) In MyAnalyzes.Parts
            With Omejitev.Value
                If (.PartType = enumReportPartType.ReportPartTypeScope) Or (.PartType = enumReportPartType.ReportPartTypePowerQuality) Then
                    If IsDate(.ReportInfo.FirstDate) And IsDate(.ReportInfo.LastDate) Then

                        MyPageGraph = New TabPage(.Text)
                        MyPageGraph.BackColor = Color.FromKnownColor(KnownColor.Window)

                        TabITIC = Nothing

                        Select Case .PartType
                            Case enumReportPartType.ReportPartTypeScope
                                MyChartPageRecorder = New objChartPageRecorder(Omejitev.Key, .TableName, .Text, MyAnalyzes.TypeOM, MyAnalyzes.InfoPrint.SerNo, MyAnalyzes.InfoPrint.Location, MyAnalyzes.InfoPrint.Description, CDate(.ReportInfo.FirstDate), CDate(.ReportInfo.LastDate))
                                MyPageGraph.Controls.Add(MyChartPageRecorder)
                                ' The scroll and toolbar get the same chart page and a mode
                                ' string, "Recorder" or "Quality"; Resize later finds the scroll
                                ' by its type name.
                                MyPageGraph.Controls.Add(New objChartScroll(MyChartPageRecorder, "Recorder"))

                                MyChartToolbarRecorder = New objChartToolbar(MyChartPageRecorder, "Recorder")
                                MyPageGraph.Controls.Add(MyChartToolbarRecorder)
                            Case enumReportPartType.ReportPartTypePowerQuality

                                MyChartPageQuality = New objChartPageQuality(Omejitev.Key, .TableName, ResLang.GetString("Res85_Report"), MyAnalyzes.TypeOM, MyAnalyzes.InfoPrint.SerNo, MyAnalyzes.InfoPrint.Location, MyAnalyzes.InfoPrint.Description, CDate(.ReportInfo.FirstDate), CDate(.ReportInfo.LastDate))
                                MyPageGraph.Controls.Add(MyChartPageQuality)
                                MyPageGraph.Controls.Add(New objChartScroll(MyChartPageQuality, "Quality"))

                                MyChartToolbarQuality = New objChartToolbar(MyChartPageQuality, "Quality")
                                MyPageGraph.Controls.Add(MyChartToolbarQuality)

                                ' The first chart draw uses the first key of frmAnalize's quality
                                ' report list, grouped by week.
                                MyChartPageQuality.RefreshCharts(frmAnalize.PageQuality.QualityReports.GetKey(0), DateInterval.WeekOfYear)

                                If MyApp.OMcustom.ITICcurve Then

                                    Frequency = 50
                                    ' Frequency starts at 50 and adds ten times register 1 when it
                                    ' exists, so a value of 1 gives 60.
                                    If MyAnalyzes.MemorySett.Settings("Q_Frequency").Reg.ContainsKey(1) Then Frequency = Frequency + CDbl(MyAnalyzes.MemorySett.Settings("Q_Frequency").Reg(1).New_ValueDec) * 10

                                    ' The ITIC page reuses the quality variable, reads the fixed
                                    ' table "Q_Data" and goes on its own tab.
                                    MyChartPageQuality = New objChartPageITIC(Omejitev.Key, "Q_Data", ResLang.GetString("Res85_ITIC"), MyAnalyzes.TypeOM, MyAnalyzes.InfoPrint.SerNo, MyAnalyzes.InfoPrint.Location, MyAnalyzes.InfoPrint.Description, Frequency, CDate(.ReportInfo.FirstDate), CDate(.ReportInfo.LastDate))

                                    TabITIC = New TabPage(ResLang.GetString("Res85_QualityEvents"))
                                    TabITIC.BackColor = Color.FromKnownColor(KnownColor.Window)

                                    TabITIC.Controls.Add(MyChartPageQuality)
                                    TabITIC.Controls.Add(New objChartScroll(MyChartPageQuality, "Quality"))

                                    MyChartToolbarQuality = New objChartToolbar(MyChartPageQuality, "Quality")
                                    TabITIC.Controls.Add(MyChartToolbarQuality)

                                    MyChartPageQuality.RefreshCharts(frmAnalize.PageQuality.QualityReports.GetKey(0), DateInterval.WeekOfYear)
                                End If
                        End Select

                        Me.TabCharts.TabPages.Add(MyPageGraph)

                        ' The first tab added is selected, and so is any later tab whose caption
                        ' matches frmAnalize's selected tab; a later match replaces an earlier
                        ' one.
                        If Me.TabCharts.TabPages.Count = 1 Or MyPageGraph.Text = frmAnalize.TabControlAnalyzis.SelectedTab.Text Then
                            Me.TabCharts.SelectedTab = Me.TabCharts.TabPages(Me.TabCharts.TabPages.Count - 1)
                        End If

                        ' The ITIC tab is added after the selection check, so it follows its
                        ' quality tab and is never auto-selected.
                        If Not IsNothing(TabITIC) Then Me.TabCharts.TabPages.Add(TabITIC)
                    End If
                End If
            End With
        Next

        MDIForm1.Cursor = Cursors.Default

        ' If no part qualified, the user is told there is no data and the form closes.
        If Me.TabCharts.TabPages.Count = 0 Then
            MsgNiPodatkov()
            Me.Close()
        End If

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
L0:
        MDIForm1.Cursor = Cursors.Default
        MsgNapakaGraf()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every disposal, including the Close calls on the no-data and error paths.
    ''' </summary>
    Private Sub frmGrafAnalize_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        MDIForm1.ToolGeneral.Visible = True
        MDIForm1.ToolCommands.Visible = True
        MDIForm1.CmdPreview.Visible = True
        MDIForm1.ToolStrip2.Visible = True
        MDIForm1.MainMenu1.Enabled = True
    End Sub

    Private Sub frmGrafAnalize_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim Page As TabPage
        Dim MyControl As Object

        For Each Page In TabCharts.TabPages
            For Each MyControl In Page.Controls
                ' The form's new width is passed to each scroll control through a late-bound call.
                If MyControl.GetType().Name = "objChartScroll" Then MyControl.ResizeScroll(sender.width)
            Next
        Next
    End Sub

    Private Sub TabCharts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabCharts.SelectedIndexChanged
        ' Without tabs, SelectedTab would be Nothing and the loop below would fail.
        If TabCharts.TabCount = 0 Then Exit Sub

        Dim MyControlChart As Object
        Dim MyChartPageRecorder As objChartPageRecorder

        For Each MyControlChart In TabCharts.SelectedTab.Controls
            ' Only recorder pages reload their list on selection; quality and ITIC pages are left
            ' as they are.
            If MyControlChart.GetType().Name = "objChartPageRecorder" Then
                MyChartPageRecorder = MyControlChart
                MyChartPageRecorder.RefreshList()
            End If
        Next
    End Sub

End Class
