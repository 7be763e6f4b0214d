' Builds and refreshes the chart area of one measurement page. The constructor picks a layout from
' the page's GraphicStyle (General, MinMax, Harmonics, InterHar, EN50160 or Alarms), creates only
' the chart controls that layout needs, nests them in objPanel containers and adds the root panel
' to the given TabPage. Callers then fill the public DataPoints dictionary, plus
' HarmonicDataPoints for the harmonic layouts, and call RefreshCharts, which dispatches on the
' same GraphicStyle to one refresh routine. Each routine reads values by string key, converts some
' through the Proc100 helpers, writes them into chart points, legend cells and axis limits, and
' rounds axis maxima with AutoScale. Chart fields a layout does not create stay Nothing, so each
' refresh routine only works with the layout it was built for.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class objMeasGraphic
    ''' <summary>
    ''' Indexed as (phase 0..2, harmonic, value), where value 0 is the bar height and value 1 is a
    ''' phase angle in degrees used for the waveform. The constructor re-dimensions it only for the
    ''' Harmonics and InterHar layouts; other layouts keep the single-element placeholder. Harmonic
    ''' index 0 is never read because the refresh loops start at 1.
    ''' </summary>
    Public HarmonicDataPoints As Double(,,) = New Double(0, 0, 0) {}
    ''' <summary>
    ''' Copied from the page options once in the constructor and applied to the root panel;
    ''' assigning the field later does not by itself change the panel.
    ''' </summary>
    Public Visible As Boolean
    ''' <summary>
    ''' Wiring code passed to the fazor chart. In the fazor refresh, 1 or less shows phase 1 only, 2
    ''' and 4 switch the voltage keys to phase-to-phase values, and 3 and 5 enable a wider set of
    ''' legend rows.
    ''' </summary>
    Public Connection As Byte
    ''' <summary>
    ''' Read only by the inter-harmonic refresh to decide whether the first harmonic bar is drawn;
    ''' the Harmonics layout uses its checkbox instead.
    ''' </summary>
    Public ShowFirstHarmonic_Bands As Boolean = False
    ''' <summary>
    ''' Keyed by measurement name. Most reads index it directly, so a key that is missing at refresh
    ''' time raises KeyNotFoundException; only some reads are guarded by ContainsKey.
    ''' </summary>
    Public DataPoints As New Dictionary(Of String, objDataPoint)

    ''' <summary>
    ''' Chosen once in the constructor; it selects both the panel layout and the refresh routine, so
    ''' both Select Case blocks must list the same style names.
    ''' </summary>
    Private GraphicStyle As String
    ''' <summary>
    ''' Highest harmonic order from the device definition; it sizes HarmonicDataPoints and the loops
    ''' over harmonic bars.
    ''' </summary>
    Private MaxHarmonic As Byte
    Private MaxInterHarmonic As Byte
    Private Page As objMeasPage
    ''' <summary>
    ''' Key into MySMA.Devices for device limits such as HarmonicMax, QualityReportStyle and
    ''' InterAlarms.
    ''' </summary>
    Private TypeOM As String

    'Charts
    Public FazorChart As objFazorChart
    Private MinMaxChart As objMinMaxChart
    ''' <summary>
    ''' One chart per phase. The Harmonics and InterHar layouts fill it; iHarmonicCharts is filled
    ''' only by InterHar.
    ''' </summary>
    Private HarmonicCharts(2) As objHarmonicChart
    Private iHarmonicCharts(2) As objHarmonicChart
    Private CheckFirstHar As objHarmonicCheckBox
    Private WaveFormChart As objWaveChart
    Private ThdChart As objThdChart
    Private SigUChart As objThdChart
    Private PowerChart As objPowerChart

    Private QLegend As objQualityLegend
    Private QButton As objQualityButton
    ''' <summary>
    ''' Thirteen quality charts: indexes 0 to 7 go to the left column and 8 to 12 to the right
    ''' column of the EN50160 layout.
    ''' </summary>
    Private QChart(12) As objQualityChart


    Private AlarmChart As objAlarmChart

    ''' <summary>
    ''' Precondition: GraphicStyle must be one of the six names below, otherwise PanelParent is
    ''' still Nothing when its Visible property is set at the end. Each case creates its root panel,
    ''' builds child panels and charts in display order, and only then adds the root to the TabPage.
    ''' </summary>
    Public Sub New(ByVal MyTypeOM As String, ByVal newPage As objMeasPage, ByVal TabPage As TabPage, ByVal newConnection As Byte)
        Dim PanelParent As objPanel = Nothing
        Dim PanelChart As System.Windows.Forms.Panel
        Dim PanelTemp As objPanel
        Dim PanelRight As objPanel
        Dim PanelLeft As objPanel
        Dim q As Integer
        Dim i As Byte
        Dim QConnection As Byte
        Dim PanelQuality As objPanel
        Dim PanelBaseLeftQual As objPanel
        Dim PanelBaseRightQual As objPanel
        Dim InterAlarms As Byte
        Dim Flag As String

        Page = newPage
        Connection = newConnection
        TypeOM = MyTypeOM

        GraphicStyle = Page.Info.GraphicStyle

        Select Case GraphicStyle
            Case "General"
                ' In the General layout the fazor chart sits one level deeper, inside PanelTemp,
                ' while the power chart is added directly to the root panel.
                PanelParent = New objPanel("GraphPanel", New Single() {1, 1}, New Integer() {2, 2}, New Single() {1}, New Integer() {2})

                ''''''''''''''''''''''''''''''''''''''''''''''
                'Fazorski diagram
                '''''''''''''''''''''''''''''''''''''''''''''
                PanelTemp = New objPanel("PanelTop", New Single() {1}, New Integer() {2}, New Single() {8.2, 1.8}, New Integer() {2, 2})

                FazorChart = New objFazorChart("FazorChart", Page.Info.PageName, Connection)
                PanelTemp.Controls.Add(FazorChart)

                PanelParent.Controls.Add(PanelTemp)

                PowerChart = New objPowerChart("PowerChart", Page.Info.PageName)
                PanelParent.Controls.Add(PowerChart)


            Case "MinMax"
                PanelParent = New objPanel("GraphPanel", New Single() {1}, New Integer() {2}, New Single() {1}, New Integer() {2})

                MinMaxChart = New objMinMaxChart("MinMaxChart")
                PanelParent.Controls.Add(MinMaxChart)

            Case "Harmonics"
                MaxHarmonic = MySMA.Devices(TypeOM).HarmonicMax

                ' Sized (3 phases, MaxHarmonic + 1, 2 values) so harmonic orders can be used as
                ' indexes directly.
                ReDim HarmonicDataPoints(2, MaxHarmonic, 1)

                PanelParent = New objPanel("GraphPanel", New Single() {1}, New Integer() {2}, New Single() {1, 1.1}, New Integer() {2, 2})
                ''''''''''''''''''''''''''
                'Desno
                '''''''''''''''''''''''''
                PanelRight = New objPanel("PanelRight", New Single() {1, 1, 1}, New Integer() {2, 2, 2}, New Single() {1}, New Integer() {2})
                HarmonicCharts(0) = New objHarmonicChart("L1", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(0))
                HarmonicCharts(1) = New objHarmonicChart("L2", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(1))
                HarmonicCharts(2) = New objHarmonicChart("L3", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(2))

                ''''''''''''''''''''''''''''''''''
                'Levo     
                '''''''''''''''''''''''''''''''''
                PanelLeft = New objPanel("PanelLeft", New Single() {6, 2.2, 1}, New Integer() {2, 2, 2}, New Single() {1}, {2})

                WaveFormChart = New objWaveChart("WaveForm", Page.Info.PageName)
                PanelLeft.Controls.Add(WaveFormChart)

                ThdChart = New objThdChart("ThdChart", Page.Info.PageName)
                PanelLeft.Controls.Add(ThdChart)

                PanelChart = New Panel
                PanelChart.Dock = DockStyle.Fill

                ' The checkbox is created only in this layout, and RefreshChartHarmonics reads it,
                ' so that routine depends on this case having run.
                CheckFirstHar = New objHarmonicCheckBox("chkHarmonic")
                PanelChart.Controls.Add(CheckFirstHar)

                PanelLeft.Controls.Add(PanelChart)

                PanelParent.Controls.Add(PanelLeft)
                PanelParent.Controls.Add(PanelRight)

            Case "InterHar"
                MaxHarmonic = MySMA.Devices(TypeOM).HarmonicMax
                ' Fixed at ten, which matches the iHar1 to iHar10 keys read by
                ' RefreshChartInterHarmonics.
                MaxInterHarmonic = 10

                ReDim HarmonicDataPoints(2, MaxHarmonic, 1)

                PanelParent = New objPanel("GraphPanel", New Single() {1}, New Integer() {2}, New Single() {0.7, 1}, New Integer() {2, 2})

                ''''''''''''''''''''''''''
                'Desno
                '''''''''''''''''''''''''
                PanelRight = New objPanel("PanelRight", New Single() {1, 1, 1, 0.7}, New Integer() {2, 2, 2, 2}, New Single() {1}, New Integer() {2})
                HarmonicCharts(0) = New objHarmonicChart("L1", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(0))
                HarmonicCharts(1) = New objHarmonicChart("L2", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(1))
                HarmonicCharts(2) = New objHarmonicChart("L3", MaxHarmonic, Page.Info.PageName, False)
                PanelRight.Controls.Add(HarmonicCharts(2))

                ThdChart = New objThdChart("ThdChart", Page.Info.PageName)
                PanelRight.Controls.Add(ThdChart)

                ''''''''''''''''''''''''''''''''''
                'Levo     
                '''''''''''''''''''''''''''''''''
                PanelLeft = New objPanel("PanelLeft", New Single() {1, 1, 1, 0.7}, New Integer() {2, 2, 2, 2}, New Single() {1}, New Integer() {2})

                ' The final True argument marks these as inter-harmonic charts, as opposed to the
                ' False used for the harmonic charts on the right.
                iHarmonicCharts(0) = New objHarmonicChart("L1", MaxInterHarmonic, Page.Info.PageName, True)
                PanelLeft.Controls.Add(iHarmonicCharts(0))
                iHarmonicCharts(1) = New objHarmonicChart("L2", MaxInterHarmonic, Page.Info.PageName, True)
                PanelLeft.Controls.Add(iHarmonicCharts(1))
                iHarmonicCharts(2) = New objHarmonicChart("L3", MaxInterHarmonic, Page.Info.PageName, True)
                PanelLeft.Controls.Add(iHarmonicCharts(2))

                SigUChart = New objThdChart("SigUChart", Page.Info.PageName)
                PanelLeft.Controls.Add(SigUChart)

                PanelParent.Controls.Add(PanelLeft)
                PanelParent.Controls.Add(PanelRight)

            Case "EN50160"

                ' Register 1 of the Q_Connect setting chooses which PqPhase labels the quality
                ' charts show, independently of Connection; without the setting the labels for
                ' index 0 are used.
                QConnection = 0
                If MyMeasurements.MeasSett.Settings.ContainsKey("Q_Connect") Then
                    QConnection = MyMeasurements.MeasSett.Settings("Q_Connect").Reg(1).New_ValueDec
                End If

                PanelParent = New objPanel("GraphPanel", New Single() {1}, New Integer() {2}, New Single() {1, 1}, New Integer() {2, 2})

                ' q is the last QChart index placed in the left column: 6 by default, or 7 when
                ' the Q_SigV_Kak setting exists, in which case the panel is rebuilt with one more
                ' row for the signal voltage chart.
                q = 6

                PanelBaseLeftQual = New objPanel("PanelLeft", New Single() {2.1, 2, 2, 1, 2, 2, 2.3}, New Integer() {2, 2, 2, 2, 2, 2, 2}, New Single() {1}, New Integer() {2})

                If MyMeasurements.MeasSett.Settings.ContainsKey("Q_SigV_Kak") Then
                    q = 7
                    PanelBaseLeftQual = New objPanel("PanelLeft", New Single() {2.2, 2, 2, 1, 2, 2, 2.2, 2.2}, New Integer() {2, 2, 2, 2, 2, 2, 2, 2}, New Single() {1}, New Integer() {2})
                End If

                PanelBaseRightQual = New objPanel("PanelRight", New Single() {1, 1, 1, 1, 1, 1}, New Integer() {2, 2, 2, 2, 2, 2}, New Single() {1}, New Integer() {2})

                ' Each chart receives its point keys, point labels and the setting key whose
                ' registers supply its limit. The refresh prefixes the point keys with the
                ' selected group and reads limits from the setting keys. Charts sharing the fifth
                ' argument, for example the six charts that pass 1, share one axis extreme during
                ' refresh.
                QChart(0) = New objQualityChart("Frequency", True, ResLang.GetString("Res60_MeasRes_Q_freQ"), True, 0, {"f1", "f2"}, {ResLang.GetString("Res60_MeasRes_Q_f1"), ResLang.GetString("Res60_MeasRes_Q_f2")}, {"Q_Frek_Kak1", "Q_Frek_Kak2"})
                QChart(1) = New objQualityChart("VoltQ1", True, ResLang.GetString("Res60_MeasRes_Q_Volt1"), False, 1, {"U11", "U12", "U13"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Volt_Kak1", "Q_Volt_Kak1", "Q_Volt_Kak1"})
                QChart(2) = New objQualityChart("VoltQ2", True, ResLang.GetString("Res60_MeasRes_Q_Volt2"), False, 1, {"U21", "U22", "U23"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Volt_Kak2", "Q_Volt_Kak2", "Q_Volt_Kak2"})
                QChart(3) = New objQualityChart("Unbalance", True, "", False, 1, {"U_Unb"}, {ResLang.GetString("Res60_MeasRes_Q_Volt3")}, {"Q_Volt_Kak3"})
                QChart(4) = New objQualityChart("Plt", True, ResLang.GetString("Res60_MeasRes_Q_Plt"), False, 1, {"Plt1", "Plt2", "Plt3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Flik_Kak1", "Q_Flik_Kak1", "Q_Flik_Kak1"})
                QChart(5) = New objQualityChart("THD", True, ResLang.GetString("Res60_MeasRes_Q_THD"), False, 1, {"THD1", "THD2", "THD3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Har_Kak1", "Q_Har_Kak1", "Q_Har_Kak1"})
                QChart(6) = New objQualityChart("Har", True, ResLang.GetString("Res60_MeasRes_Q_Har"), True, 1, {"Har1", "Har2", "Har3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Har_Kak2", "Q_Har_Kak2", "Q_Har_Kak2"})
                ' Chart 7 is always constructed, and the refresh updates it too, even when q is 6
                ' and it is never added to a panel.
                QChart(7) = New objQualityChart("SignalVoltage", True, ResLang.GetString("Res60_MeasRes_Q_Usig"), True, 2, {"SigU1", "SigU2", "SigU3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_SigV_Kak", "Q_SigV_Kak", "Q_SigV_Kak"})

                ' i is a Byte; with q at most 7, the loop stays within QChart.
                For i = 0 To q
                    PanelBaseLeftQual.Controls.Add(QChart(i))
                Next

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Legenda
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                PanelQuality = New objPanel("LegendPanel", New Single() {1}, New Integer() {2}, New Single() {6, 4}, New Integer() {2, 2})
                ' The button's Tag selects which result group the refresh shows, and the legend
                ' shows that group's end date, compliance and status.
                QLegend = New objQualityLegend
                QButton = New objQualityButton
                PanelQuality.Controls.Add(QLegend)
                PanelQuality.Controls.Add(QButton)

                PanelBaseRightQual.Controls.Add(PanelQuality)

                ' With QualityReportStyle 2 each event chart gets an extra leading point whose key
                ' ends in 0, labelled as multi-phase. The refresh greys the per-phase points so
                ' that only this point keeps pass/fail colours.
                If MySMA.Devices(TypeOM).QualityReportStyle = 2 Then
                    QChart(8) = New objQualityChart("RVC", False, ResLang.GetString("Res60_MeasRes_Q_RVC"), True, 3, {"RVC0", "RVC1", "RVC2", "RVC3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1"})
                    QChart(9) = New objQualityChart("Dips", False, ResLang.GetString("Res60_MeasRes_Q_Dips"), True, 4, {"Dip0", "Dip1", "Dip2", "Dip3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1"})
                    QChart(10) = New objQualityChart("Overvolt", False, ResLang.GetString("Res60_MeasRes_Q_Overvolt"), True, 5, {"Swal0", "Swal1", "Swal2", "Swal3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2"})
                    QChart(11) = New objQualityChart("Short", False, ResLang.GetString("Res60_MeasRes_Q_Short"), True, 6, {"Sho0", "Sho1", "Sho2", "Sho3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2"})
                    QChart(12) = New objQualityChart("Long", False, ResLang.GetString("Res60_MeasRes_Q_Long"), True, 7, {"Lng0", "Lng1", "Lng2", "Lng3"}, {ResLang.GetString("Res86_MultiPhaseShort"), PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3"})
                Else
                    QChart(8) = New objQualityChart("RVC", False, ResLang.GetString("Res60_MeasRes_Q_RVC"), True, 3, {"RVC1", "RVC2", "RVC3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Tran_Kak1", "Q_Tran_Kak1", "Q_Tran_Kak1"})
                    QChart(9) = New objQualityChart("Dips", False, ResLang.GetString("Res60_MeasRes_Q_Dips"), True, 4, {"Dip1", "Dip2", "Dip3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak1", "Q_Dip_Kak1", "Q_Dip_Kak1"})
                    QChart(10) = New objQualityChart("Overvolt", False, ResLang.GetString("Res60_MeasRes_Q_Overvolt"), True, 5, {"Swal1", "Swal2", "Swal3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Flik_Kak2", "Q_Flik_Kak2", "Q_Flik_Kak2"})
                    QChart(11) = New objQualityChart("Short", False, ResLang.GetString("Res60_MeasRes_Q_Short"), True, 6, {"Sho1", "Sho2", "Sho3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak2", "Q_Dip_Kak2", "Q_Dip_Kak2"})
                    QChart(12) = New objQualityChart("Long", False, ResLang.GetString("Res60_MeasRes_Q_Long"), True, 7, {"Lng1", "Lng2", "Lng3"}, {PqPhase1(QConnection), PqPhase2(QConnection), PqPhase3(QConnection)}, {"Q_Dip_Kak3", "Q_Dip_Kak3", "Q_Dip_Kak3"})
                End If

                ' The right column holds the legend panel first, then charts 8 to 12 in index
                ' order.
                For i = 8 To 12
                    PanelBaseRightQual.Controls.Add(QChart(i))
                Next

                PanelParent.Controls.Add(PanelBaseLeftQual)
                PanelParent.Controls.Add(PanelBaseRightQual)


            Case "Alarms"
                PanelParent = New objPanel("GraphPanel", New Single() {1}, New Integer() {2}, New Single() {1}, New Integer() {2})

                ' The device's alarm count is capped at 16 for devices whose Flag matches
                ' AlarmCount_* when the A_Alarm17 setting is absent.
                InterAlarms = MySMA.Devices(TypeOM).InterAlarms

                If MySMA.Devices(TypeOM).Flag Like "AlarmCount_*" Then
                    Flag = "Alarms"
                    If Not MyMeasurements.MeasSett.Settings.ContainsKey("A_Alarm17") Then
                        InterAlarms = 16
                    End If
                End If

                AlarmChart = New objAlarmChart("AlarmChart", InterAlarms)
                PanelParent.Controls.Add(AlarmChart)


        End Select

        ' The page name must exist in MyOptions.MeasPages, or this lookup raises
        ' KeyNotFoundException.
        Visible = MyOptions.MeasPages(Page.Info.PageName).DefaultViewChart
        PanelParent.Visible = Visible

        TabPage.Controls.Add(PanelParent)

    End Sub

    ''' <summary>
    ''' Renders the control and its children through DrawToBitmapWithChildren into a bitmap the size
    ''' of the control, then replaces the clipboard contents with it.
    ''' </summary>
    Public Sub CopyChart(ByVal CopyControl As Control)
        Dim MyBitmap As New Bitmap(CopyControl.Width, CopyControl.Height)
        DrawToBitmapWithChildren(CopyControl, MyBitmap, New Rectangle(0, 0, CopyControl.Width, CopyControl.Height))

        ' Clear removes whatever was on the clipboard, so only the bitmap remains afterwards.
        Clipboard.Clear()
        Clipboard.SetData(DataFormats.Bitmap, MyBitmap)

    End Sub

    ''' <summary>
    ''' Dispatches on the style fixed at construction. An unknown style does nothing here, but it
    ''' has already failed in the constructor.
    ''' </summary>
    Public Sub RefreshCharts()

        Select Case GraphicStyle
            Case "General"
                RefreshChartMainMeasurements()

            Case "MinMax"
                RefreshChartMinMax()

            Case "Harmonics"
                RefreshChartHarmonics()

            Case "InterHar"
                RefreshChartInterHarmonics()

            Case "EN50160"
                RefreshChartQ50160(TypeOM)


            Case "Alarms"
                RefreshChartAlarms()

        End Select

    End Sub

    ''' <summary>
    ''' Refreshes the fazor diagram and, when power data exist, the 96-bar daily power chart.
    ''' Voltage 1 is the angle reference at 0°. The other voltages come from the FI_Upp angles, and
    ''' each current is placed at its voltage angle plus PA_n.
    ''' </summary>
    Private Sub RefreshChartMainMeasurements()
        Dim Amplitude() As Single
        Dim F_U1_Angle As Single = 0
        ' ConvertAngle only lifts negative angles by 360, so U2 is placed from the negated FI_Upp2
        ' and U3 from FI_Upp3.
        Dim F_U2_Angle As Single = ConvertAngle(-DataPoints("FI_Upp2").Value)
        Dim F_U3_Angle As Single = ConvertAngle(DataPoints("FI_Upp3").Value)
        Dim CurrentSample As Byte
        Dim Conn() As Boolean
        Dim Conn2() As Boolean
        Dim PrefixExpo As Short
        Dim Key_U1 As String = "U_1"
        Dim Key_U2 As String = "U_2"
        Dim Key_U3 As String = "U_3"

        ' In wiring 2 and 4 the voltage vectors and their labels use the phase-to-phase Upp keys
        ' instead of the phase voltages.
        If Connection = 2 Or Connection = 4 Then
            Key_U1 = "Upp_1"
            Key_U2 = "Upp_2"
            Key_U3 = "Upp_3"
        End If

        Dim RoundedMax As Double
        Dim PowerMax As Single
        Dim LastSample As Short
        Dim P100type As String
        Dim PowerArray() As Double
        Dim PointPower As Double
        Dim RoundedMaxPower As Single
        Dim P100_Sum As Double 'Rounded sum of power
        Dim Suffix As String
        Dim i As Integer
        Dim j As Integer
        Dim CellKey As String
        Dim p As Byte
        Dim k As Integer
        Dim SamplePower As Double

        ' Amplitudes are converted by the Proc100 scale of each measurement's P100 type, so
        ' voltages and currents are drawn on one common radial axis. Order is U1, U2, U3, I1, I2,
        ' I3, and later lines depend on these positions.
        Amplitude = New Single() {ConvertAmplitude(DataPoints(Key_U1).ValueNoPrefix, DataPoints(Key_U1).ParamCode), _
                                  ConvertAmplitude(DataPoints(Key_U2).ValueNoPrefix, DataPoints(Key_U2).ParamCode), _
                                  ConvertAmplitude(DataPoints(Key_U3).ValueNoPrefix, DataPoints(Key_U3).ParamCode), _
                                  ConvertAmplitude(DataPoints("I_1").ValueNoPrefix, DataPoints("I_1").ParamCode), _
                                  ConvertAmplitude(DataPoints("I_2").ValueNoPrefix, DataPoints("I_2").ParamCode), _
                                  ConvertAmplitude(DataPoints("I_3").ValueNoPrefix, DataPoints("I_3").ParamCode)}

        ' When voltage 1 reads zero, voltage 2 becomes the 0° reference and voltage 3 is placed
        ' from the negated FI_Upp2.
        If DataPoints(Key_U1).ValueNoPrefix = 0 Then
            F_U2_Angle = 0
            F_U3_Angle = ConvertAngle(-DataPoints("FI_Upp2").Value)
        End If

        ' Conn switches the U/I series per phase and Conn2 switches the 15 legend rows by index.
        ' The default set fits wiring 0 and 1, and the Select Case swaps in a fuller set for 3 and
        ' 5 or a set without rows 10 to 12 for 2 and 4.
        Conn = New Boolean() {True, False, False}
        Conn2 = New Boolean() {True, True, True, False, False, False, False, False, False, False, True, False, False, True, True}

        If Connection > 1 Then
            Conn = New Boolean() {True, True, True}
        End If

        Select Case Connection
            Case 3, 5
                Conn2 = New Boolean() {True, True, True, True, True, True, True, True, True, False, True, True, True, True, True}
            Case 2, 4
                Conn2 = New Boolean() {True, True, True, True, True, True, True, True, True, True, False, False, False, True, True}
        End Select

        For i = 0 To UBound(Conn)
            FazorChart.Series("U" & i + 1).Enabled = Conn(i)
            FazorChart.Series("I" & i + 1).Enabled = Conn(i)
        Next

        For j = 0 To UBound(Conn2)
            FazorChart.Legends("Meas").CustomItems(j).Enabled = Conn2(j)
        Next

        FazorChart.Series("I1").Points(1).Label = DataPoints("I_1").Label
        FazorChart.Series("I2").Points(1).Label = DataPoints("I_2").Label
        FazorChart.Series("I3").Points(1).Label = DataPoints("I_3").Label

        ' Each vector is plotted at 360 minus its angle, while the legend shows the unmirrored
        ' sum. For example, PA_1 = 30 puts I1 at 330 on the chart and 30 in the legend. Point 1 of
        ' each series is the vector tip.
        FazorChart.Series("I1").Points(1).XValue = 360 - (F_U1_Angle + DataPoints("PA_1").Value)
        FazorChart.Series("I1").Points(1).YValues = New Double() {Amplitude(3)}
        FazorChart.Series("I2").Points(1).XValue = 360 - (F_U2_Angle + DataPoints("PA_2").Value)
        FazorChart.Series("I2").Points(1).YValues = New Double() {Amplitude(4)}
        FazorChart.Series("I3").Points(1).XValue = 360 - (F_U3_Angle + DataPoints("PA_3").Value)
        FazorChart.Series("I3").Points(1).YValues = New Double() {Amplitude(5)}

        ' Legend items 0 to 8 form three rows per phase. Items 0, 3 and 6 hold voltages, items 1,
        ' 4 and 7 hold currents, and cells are addressed by name.
        FazorChart.Legends("Meas").CustomItems.Item(1).Cells("*I1").Text = DataPoints("I_1").Label & " = " & DataPoints("I_1").Value & " " & DataPoints("I_1").Unit
        FazorChart.Legends("Meas").CustomItems.Item(1).Cells("*FI_I1").Text = Fmt(F_U1_Angle + DataPoints("PA_1").Value, 2) & DataPoints("PA_1").Unit

        FazorChart.Legends("Meas").CustomItems.Item(4).Cells("*I2").Text = DataPoints("I_2").Label & " = " & DataPoints("I_2").Value & " " & DataPoints("I_2").Unit
        FazorChart.Legends("Meas").CustomItems.Item(4).Cells("*FI_I2").Text = Fmt(F_U2_Angle + DataPoints("PA_2").Value, 2) & DataPoints("PA_2").Unit

        FazorChart.Legends("Meas").CustomItems.Item(7).Cells("*I3").Text = DataPoints("I_3").Label & " = " & DataPoints("I_3").Value & " " & DataPoints("I_3").Unit
        FazorChart.Legends("Meas").CustomItems.Item(7).Cells("*FI_I3").Text = Fmt(F_U3_Angle + DataPoints("PA_3").Value, 2) & DataPoints("PA_3").Unit

        FazorChart.Series("U1").Points(1).Label = DataPoints(Key_U1).Label
        FazorChart.Series("U2").Points(1).Label = DataPoints(Key_U2).Label
        FazorChart.Series("U3").Points(1).Label = DataPoints(Key_U3).Label

        If Connection = 2 Or Connection = 4 Then
            ' For phase-to-phase wiring each reference angle is shifted by asin(U_next ·
            ' sin(FI_Upp) / Upp) in degrees, using converted values. For example, U_2 = 230, Upp_1
            ' = 398 and FI_Upp1 = 120° give 230 · 0.866 / 398 ≈ 0.5, so U1 is drawn at 30°. The
            ' zero checks avoid dividing by a zero amplitude.
            If Amplitude(0) <> 0 Then F_U1_Angle = F_U1_Angle + 180 * Math.Asin(ConvertAmplitude(DataPoints("U_2").ValueNoPrefix, DataPoints("U_2").ParamCode) * Math.Sin(DataPoints("FI_Upp1").Value * Math.PI / 180) / Amplitude(0)) / Math.PI
            If Amplitude(1) <> 0 Then F_U2_Angle = F_U2_Angle + 180 * Math.Asin(ConvertAmplitude(DataPoints("U_3").ValueNoPrefix, DataPoints("U_3").ParamCode) * Math.Sin(DataPoints("FI_Upp2").Value * Math.PI / 180) / Amplitude(1)) / Math.PI
            If Amplitude(2) <> 0 Then F_U3_Angle = F_U3_Angle + 180 * Math.Asin(ConvertAmplitude(DataPoints("U_1").ValueNoPrefix, DataPoints("U_1").ParamCode) * Math.Sin(DataPoints("FI_Upp3").Value * Math.PI / 180) / Amplitude(2)) / Math.PI
        End If

        ' Voltage tips are set only after the phase-to-phase shift above, while the current angles
        ' were computed earlier from the unshifted values.
        FazorChart.Series("U1").Points(1).XValue = 360 - F_U1_Angle
        FazorChart.Series("U1").Points(1).YValues = New Double() {Amplitude(0)}
        FazorChart.Series("U2").Points(1).XValue = 360 - F_U2_Angle
        FazorChart.Series("U2").Points(1).YValues = New Double() {Amplitude(1)}
        FazorChart.Series("U3").Points(1).XValue = 360 - F_U3_Angle
        FazorChart.Series("U3").Points(1).YValues = New Double() {Amplitude(2)}

        FazorChart.Legends("Meas").CustomItems.Item(0).Cells("*U1").Text = DataPoints(Key_U1).Label & " = " & DataPoints(Key_U1).Value & " " & DataPoints(Key_U1).Unit
        FazorChart.Legends("Meas").CustomItems.Item(0).Cells("*FI_U1").Text = Fmt(F_U1_Angle, 2) & DataPoints("FI_Upp1").Unit

        FazorChart.Legends("Meas").CustomItems.Item(3).Cells("*U2").Text = DataPoints(Key_U2).Label & " = " & DataPoints(Key_U2).Value & " " & DataPoints(Key_U2).Unit
        FazorChart.Legends("Meas").CustomItems.Item(3).Cells("*FI_U2").Text = Fmt(F_U2_Angle, 2) & DataPoints("FI_Upp2").Unit

        FazorChart.Legends("Meas").CustomItems.Item(6).Cells("*U3").Text = DataPoints(Key_U3).Label & " = " & DataPoints(Key_U3).Value & " " & DataPoints(Key_U3).Unit
        FazorChart.Legends("Meas").CustomItems.Item(6).Cells("*FI_U3").Text = Fmt(F_U3_Angle, 2) & DataPoints("FI_Upp3").Unit

        ' The radial axis is rounded up by AutoScale. The major grid equals the maximum, giving
        ' one outer ring, and the minor grid splits it into thirds.
        FazorChart.ChartAreas(0).AxisY.Maximum = AutoScale(Amplitude.Max)
        FazorChart.ChartAreas(0).AxisY.MajorGrid.Interval = FazorChart.ChartAreas(0).AxisY.Maximum
        FazorChart.ChartAreas(0).AxisY.MinorGrid.Interval = FazorChart.ChartAreas(0).AxisY.Maximum / 3

        ' Generic pass: any legend cell whose Name is a DataPoints key is overwritten, with cell 0
        ' as label = value unit and cell 1 as value unit. Cells whose names are not keys keep the
        ' text set above.
        For Each MyItem As LegendItem In FazorChart.Legends("Meas").CustomItems
            CellKey = MyItem.Cells(0).Name
            If DataPoints.ContainsKey(CellKey) Then
                MyItem.Cells(0).Text = DataPoints(CellKey).Label & " = " & DataPoints(CellKey).Value & " " & DataPoints(CellKey).Unit
            End If

            CellKey = MyItem.Cells(1).Name
            If DataPoints.ContainsKey(CellKey) Then
                MyItem.Cells(1).Text = DataPoints(CellKey).Value & " " & DataPoints(CellKey).Unit
            End If
        Next

        ' Everything below needs the PL_* load profile; pages without PL_Int stop after the fazor
        ' diagram.
        If Not DataPoints.ContainsKey("PL_Int") Then Exit Sub

        ' A PL_Int value of zero shows the Upgrade legend over the power chart; any other value
        ' hides it.
        If DataPoints("PL_Int").Value = 0 Then
            PowerChart.Legends("Upgrade").Enabled = True
        Else
            PowerChart.Legends("Upgrade").Enabled = False
        End If

        ' PL_Time is minutes since midnight. A negative value falls back to the current local
        ' time, for example 13:47 → 827.
        LastSample = DataPoints("PL_Time").Value
        If LastSample < 0 Then
            LastSample = Hour(Now) * 60 + Minute(Now)
        End If

        ' 96 quarter-hour slots per day: 827 \ 15 = 55, so slot 55 is current.
        CurrentSample = LastSample \ 15

        ' The power type passed to Proc100 is single-phase P only for wiring 1, and three-phase
        ' otherwise.
        P100type = "3P"
        If Connection = 1 Then P100type = "P"

        ' PL_1 to PL_96 are copied in order. The loops below show that PL_1 belongs to the current
        ' slot and PL_n to the slot n − 1 quarter hours earlier.
        PowerArray = New Double(95) {}
        For p = 1 To 96
            PowerArray(p - 1) = DataPoints("PL_" & p).Value
        Next

        ' The axis is sized from the largest raw sample converted through GetProc2Value.
        ' AutoExponent fixes one decimal exponent so every bar below is scaled the same way.
        PowerMax = PowerArray.Max
        RoundedMax = MyMeasurements.MeasSett.Proc100.GetProc2Value(0, PowerMax, P100type, 0, True)
        PrefixExpo = AutoExponent(RoundedMax)

        Suffix = ""
        RoundedMaxPower = 0
        PointPower = 0

        ' AutoPredpona turns the scaled maximum into RoundedMaxPower and the Suffix later used as
        ' the axis title, both in the unit of PL_1.
        AutoPredpona(RoundedMax * 10 ^ (-PrefixExpo), PrefixExpo, DataPoints("PL_1").Unit, RoundedMaxPower, Suffix, 0)

        ' Four equal Y intervals up to the rounded maximum.
        RoundedMaxPower = AutoScale(RoundedMaxPower)
        PowerChart.ChartAreas(0).AxisY.Maximum = RoundedMaxPower
        PowerChart.ChartAreas(0).AxisY.Interval = RoundedMaxPower / 4

        ' Today's bars: point k gets PowerArray(CurrentSample − k). With slot 55, point 55 shows
        ' PL_1 and point 0 shows PL_56, drawn in CornflowerBlue.
        For k = CurrentSample To 0 Step -1
            SamplePower = MyMeasurements.MeasSett.Proc100.GetProc2Value(0, PowerArray(CurrentSample - k), P100type, 0, True)
            AutoPredpona(SamplePower * 10 ^ (-PrefixExpo), PrefixExpo, "", PointPower, "", 0)

            PowerChart.Series(0).Points(k).YValues = New Double() {PointPower}
            PowerChart.Series(0).Points(k).BorderWidth = 0
            PowerChart.Series(0).Points(k).Color = Color.CornflowerBlue
        Next

        ' Later slots of the day still show the previous day: point k gets index CurrentSample − k
        ' + 96. With slot 55, points 95 down to 56 show PL_57 to PL_96 in Gainsboro. When slot 95
        ' is current, no such points remain.
        If CurrentSample < 95 Then
            For k = 95 To CurrentSample + 1 Step -1
                SamplePower = MyMeasurements.MeasSett.Proc100.GetProc2Value(0, PowerArray(CurrentSample - k + 96), P100type, 0, True)
                AutoPredpona(SamplePower * 10 ^ (-PrefixExpo), PrefixExpo, "", PointPower, "", 0)

                PowerChart.Series(0).Points(k).YValues = New Double() {PointPower}
                PowerChart.Series(0).Points(k).BorderWidth = 0
                PowerChart.Series(0).Points(k).Color = Color.Gainsboro
            Next
        End If

        ' The thicker border marks the bar of the current quarter hour; all other bars were reset
        ' to zero width above.
        PowerChart.Series(0).Points(CurrentSample).BorderWidth = 2

        ' Each sample covers a quarter hour, so the sum divided by 4 gives energy over the 24
        ' hours before it is converted and formatted with the energy unit.
        P100_Sum = MyMeasurements.MeasSett.Proc100.GetProc2Value(0, PowerArray.Sum / 4, P100type, 0, True)
        PowerChart.Legends(0).CustomItems(2).Name = "Σ = " & AutoPredpona(P100_Sum, 33, ResLang.GetString("Res36_Energy_Unit_Wh"), "", "", 0)

        PowerChart.ChartAreas(0).AxisY.Title = Suffix

    End Sub

    ''' <summary>
    ''' Wraps only once: −30 becomes 330, but values at or below −360 stay negative, and values
    ''' above 360 are returned unchanged.
    ''' </summary>
    Private Function ConvertAngle(ByVal Angle As Single) As Single
        If Angle < 0 Then
            Return 360 + Angle
        Else
            Return Angle
        End If
    End Function

    ''' <summary>
    ''' ParamCode selects the measurement whose P100_Type tells GetValue2Proc how to convert the raw
    ''' amplitude.
    ''' </summary>
    Private Function ConvertAmplitude(ByVal Amplitude As Single, ByVal ParamCode As Short) As Single

        Return MyMeasurements.MeasSett.Proc100.GetValue2Proc(0, Amplitude, MySMA.Measurements(ParamCode).P100_Type)

    End Function

    ''' <summary>
    ''' For each phase, draws the harmonic bars and rebuilds one waveform period by summing sines of
    ''' all harmonics. Bar and waveform axes are shared by the three phases, and then the THD bars
    ''' are drawn. It needs CheckFirstHar, which only the Harmonics layout creates.
    ''' </summary>
    Private Sub RefreshChartHarmonics()
        Dim Har_Value As Single = 0
        Dim Har_Scale As Single = 0
        Dim Thd_scale As Single = 0
        Dim L As Byte
        Dim H As Byte
        Dim SinusX(128) As Double
        Dim ChartKey As String = ""
        Dim Har_Key As String
        Dim Har_Factor As Single = Math.Sqrt(2) / 100

        Dim WaveFormAmplitude As Single = 0
        Dim FourierX As Double
        Dim Alfa As Double
        Dim Sum As Double
        Dim j As Byte
        Dim N As Double
        Dim i As Integer

        ' The page name picks the key suffix. Any other page leaves it empty, so keys become Har1
        ' or THD1.
        Select Case Page.Info.PageName
            Case "HarUp"
                ChartKey = "_U"
            Case "HarUpp"
                ChartKey = "_Upp"
            Case "HarI"
                ChartKey = "_I"
        End Select

        Har_Key = "Har" & ChartKey


        For L = 0 To 2

            ' ReDim clears the accumulator so each phase's waveform starts from zero.
            ReDim SinusX(128)

            ' Harmonic 1 is shown as a zero bar unless the checkbox is ticked, which keeps the
            ' higher orders readable; the waveform below still always includes it.
            For H = 1 To MaxHarmonic
                'Compute Harmonic bars

                If H = 1 And CheckFirstHar.Checked = False Then
                    Har_Value = 0
                Else
                    Har_Value = HarmonicDataPoints(L, H, 0)
                End If

                ' Bar for order H sits at point H − 1 of the series whose index equals the phase.
                HarmonicCharts(L).Series(L).Points(H - 1).YValues = {Har_Value}

                ' Har_Scale is not reset per phase, so all three harmonic charts get the same
                ' axis.
                If Har_Scale < Har_Value Then Har_Scale = Har_Value

                'Compute sinus waveform
                Alfa = (H * Math.PI) / 64
                ' Per sample the argument grows by H·π/64, so 128 steps cover 2π for the
                ' fundamental and H periods for harmonic H. The stored angle in degrees becomes
                ' the radian offset.
                Sum = HarmonicDataPoints(L, H, 1) * Math.PI / 180

                ' The bar value is treated as a percentage of the phase's Har value and converted
                ' to a peak. For example, 100 × √2/100 × 230 ≈ 325.3 for a full-size fundamental
                ' of 230.
                FourierX = Har_Factor * HarmonicDataPoints(L, H, 0) * CDbl(DataPoints(Har_Key & (L + 1)).Value)

                For j = 0 To 128
                    N = Sum + Alfa * j

                    SinusX(j) = SinusX(j) + FourierX * Math.Sin(N)
                Next

            Next

            ' Only points 0 to 127 are drawn; sample 128 closes the period but only takes part in
            ' the amplitude search.
            For i = 0 To 127
                WaveFormChart.Series(L).Points(i).YValues = {SinusX(i)}
            Next

            ' Only the positive peak is searched, and the axis is then made symmetric around zero.
            If WaveFormAmplitude < SinusX.Max Then WaveFormAmplitude = SinusX.Max

        Next

        ' One rounded maximum for all three phase charts keeps the bars comparable.
        Har_Scale = AutoScale(Har_Scale)
        HarmonicCharts(0).ChartAreas(0).AxisY.Maximum = Har_Scale
        HarmonicCharts(1).ChartAreas(0).AxisY.Maximum = Har_Scale
        HarmonicCharts(2).ChartAreas(0).AxisY.Maximum = Har_Scale

        WaveFormAmplitude = AutoScale(WaveFormAmplitude)
        WaveFormChart.ChartAreas(0).AxisY.Maximum = WaveFormAmplitude
        WaveFormChart.ChartAreas(0).AxisY.Minimum = -WaveFormAmplitude
        WaveFormChart.ChartAreas(0).AxisY.Interval = WaveFormAmplitude / 2

        ' The waveform axis is titled with the unit of the phase-1 Har value.
        WaveFormChart.ChartAreas(0).AxisY.Title = DataPoints(Har_Key & 1).Unit

        Har_Key = "THD" & ChartKey

        For L = 0 To 2
            ' In Har_Key & L + 1 the addition binds tighter than the concatenation, so keys are
            ' THD_U1 to THD_U3 (with the page's suffix).
            ThdChart.Series(L).Points(0).YValues = {CDbl(DataPoints(Har_Key & L + 1).Value)}

            If Thd_scale < CDbl(DataPoints(Har_Key & L + 1).Value) Then Thd_scale = DataPoints(Har_Key & L + 1).Value

        Next

        ' Rounds up to the next multiple of ten, always adding a step. The \ operator first rounds
        ' the Single to a whole number, so 4.3 → 10, 9.6 → 20 and 20 → 30.
        Thd_scale = (Thd_scale \ 10 + 1) * 10
        ThdChart.ChartAreas(0).AxisY.Maximum = Thd_scale
        ThdChart.ChartAreas(0).AxisY.Interval = Thd_scale / 5

    End Sub

    ''' <summary>
    ''' Draws inter-harmonics, signal voltage, harmonic bars and voltage THD for the InterHar
    ''' layout. Inter-harmonic and THD keys are always the _U voltage keys, whatever the page name.
    ''' </summary>
    Private Sub RefreshChartInterHarmonics()
        Dim Har_Value As Single = 0
        Dim iHar_Scale As Single = 0
        Dim SigU_Scale As Single = 0
        Dim Thd_scale As Single = 0
        Dim Har_scale As Single = 0
        Dim L As Byte
        Dim H As Byte
        Dim Har_Key As String
        Dim iHar_key As String




        iHar_key = "iHar"

        For L = 0 To 2

            For H = 1 To MaxInterHarmonic
                ' Keys look like iHar3_U2 (order 3, phase 2). The scale is shared across all
                ' phases and orders.
                Har_Value = DataPoints(iHar_key & H & "_U" & L + 1).Value
                iHarmonicCharts(L).Series(L).Points(H - 1).YValues = {Har_Value}
                If iHar_Scale < Har_Value Then iHar_Scale = Har_Value
            Next

        Next

        iHar_Scale = AutoScale(iHar_Scale)
        iHarmonicCharts(0).ChartAreas(0).AxisY.Maximum = iHar_Scale
        iHarmonicCharts(1).ChartAreas(0).AxisY.Maximum = iHar_Scale
        iHarmonicCharts(2).ChartAreas(0).AxisY.Maximum = iHar_Scale

        iHar_key = "Usig_L"

        For L = 0 To 2
            ' Signal-voltage bars come from Usig_L1 to Usig_L3, with the axis split into five
            ' intervals.
            SigUChart.Series(L).Points(0).YValues = {CDbl(DataPoints(iHar_key & L + 1).Value)}

            If SigU_Scale < CDbl(DataPoints(iHar_key & L + 1).Value) Then SigU_Scale = DataPoints(iHar_key & L + 1).Value

        Next


        SigU_Scale = AutoScale(SigU_Scale)
        SigUChart.ChartAreas(0).AxisY.Maximum = SigU_Scale
        SigUChart.ChartAreas(0).AxisY.Interval = SigU_Scale / 5


        For L = 0 To 2
            For H = 1 To MaxHarmonic
                'Compute Harmonic bars

                If H = 1 And ShowFirstHarmonic_Bands = False Then
                    ' The public ShowFirstHarmonic_Bands field replaces the checkbox here, because
                    ' this layout has no checkbox control.
                    Har_Value = 0
                Else
                    Har_Value = HarmonicDataPoints(L, H, 0)
                End If

                HarmonicCharts(L).Series(L).Points(H - 1).YValues = {Har_Value}

                If Har_scale < Har_Value Then Har_scale = Har_Value

            Next

        Next

        Har_scale = AutoScale(Har_scale)
        HarmonicCharts(0).ChartAreas(0).AxisY.Maximum = Har_scale
        HarmonicCharts(1).ChartAreas(0).AxisY.Maximum = Har_scale
        HarmonicCharts(2).ChartAreas(0).AxisY.Maximum = Har_scale

        Har_Key = "THD_U"
        For L = 0 To 2
            ThdChart.Series(L).Points(0).YValues = {CDbl(DataPoints(Har_Key & L + 1).Value)}

            If Thd_scale < CDbl(DataPoints(Har_Key & L + 1).Value) Then Thd_scale = DataPoints(Har_Key & L + 1).Value
        Next

        ' Same rounding as the harmonics page: the next multiple of ten above the highest THD.
        Thd_scale = (Thd_scale \ 10 + 1) * 10
        ThdChart.ChartAreas(0).AxisY.Maximum = Thd_scale
        ThdChart.ChartAreas(0).AxisY.Interval = Thd_scale / 5

    End Sub

    ''' <summary>
    ''' For the selected result group, each quality chart is drawn as two stacked series. Series 0
    ''' is the measured value or limit, coloured by pass or fail, and series 1 is the remaining
    ''' margin or the excess. A second pass then sets the axes from extremes shared by charts with
    ''' the same MinMaxIndex.
    ''' </summary>
    Private Sub RefreshChartQ50160(ByVal TypeOM As String)
        Dim MaxAmplitude() As Single
        Dim Extremes_U_Increase() As Boolean
        Dim Scale As Short
        Dim DataKey As String
        Dim LimitKey As String
        Dim Limit As Single
        Dim Amplitude As String
        Dim Find As Short
        Dim z As Byte

        Dim ColorBar As Color
        Dim ColorTriangle As Color

        Dim Phase As Byte
        Dim PhaseNo As Byte

        ' The group number comes from the button's Tag, and data keys follow the pattern
        ' Q<group>_<key>.
        Dim GroupN As String = QButton.Tag

        QLegend.Legends(0).CustomItems(0).Cells(0).Text = DataPoints("Q" & GroupN & "_EndDate").Value
        QLegend.Legends(0).CustomItems(1).Cells(0).Text = ResLang.GetString("Res60_MeasRes_Compliance") + ": " & DataPoints("Q" & GroupN & "_Compl").Value
        QLegend.Legends(0).CustomItems(2).Cells(0).Text = ResLang.GetString("Res60_MeasRes_Status") + ": " & DataPoints("Q" & GroupN & "_Stat").Value


        ' The button shows the other group's end date, the one it switches to.
        If GroupN = 1 Then
            QButton.Text = DataPoints("Q2_EndDate").Value
        Else
            QButton.Text = DataPoints("Q1_EndDate").Value
        End If


        ' Eight slots, one per MinMaxIndex value. Zero means not set yet, and Extremes_U_Increase
        ' records whether the stored extreme came from a limit (True) or from a measured value
        ' (False).
        ReDim MaxAmplitude(7), Extremes_U_Increase(7)


        ' Every chart in QChart is processed, including chart 7 when it is not displayed.
        For z = 0 To QChart.Length - 1

            ' Phase counts the points of series 0, so series 1 point Phase is the stacked partner
            ' of the current point.
            Phase = 0

            For Each MyPoint As DataPoint In QChart(z).Series(0).Points

                Amplitude = 0

                ' The point's DataKey custom property names the measurement without the group
                ' prefix.
                DataKey = "Q" & GroupN & "_" & MyPoint("DataKey")
                If DataPoints.ContainsKey(DataKey) Then
                    Amplitude = DataPoints(DataKey).Value

                    ' Cleans text values: a trailing localized percent sign is removed first, then
                    ' only the part after a "/" is kept. For example, "3 / 97.5%" → "97.5".
                    ' Amplitude stays a String and is compared numerically below.
                    If Right(Amplitude, 1) = ResLang.GetString("Res01_00_Percent") Then Amplitude = Trim(Left(Amplitude, Amplitude.Length - 1))

                    Find = InStr(Amplitude, "/")
                    If Find <> 0 Then Amplitude = Trim(Right(Amplitude, Amplitude.Length - Find))
                End If


                ' Register 1 of the limit setting is the limit. Register 2 equal to 0 zeroes the
                ' value and equal to 1 zeroes the limit. A missing setting zeroes both.
                LimitKey = MyPoint("LimitKey")


                If MyMeasurements.MeasSett.Settings.ContainsKey(LimitKey) Then
                    Limit = MyMeasurements.MeasSett.Settings(LimitKey).Reg(1).New_ValueDec

                    If MyMeasurements.MeasSett.Settings(LimitKey).Reg(2).New_ValueDec = 0 Then Amplitude = 0
                    If MyMeasurements.MeasSett.Settings(LimitKey).Reg(2).New_ValueDec = 1 Then Limit = 0

                Else
                    Limit = 0
                    Amplitude = 0
                End If


                If QChart(z).Percent = True Then
                    ' Percent charts store the limit multiplied by 100, for example 9500 → 95.
                    ' Passing means reaching at least the limit.
                    Limit = Limit / 100

                    ' Pass: a green bar up to the limit plus a light green part for the surplus,
                    ' for example 95 + 4.2 for 99.2. Fail: a red bar up to the value plus a
                    ' WhiteSmoke gap to the limit.
                    If Amplitude >= Limit Then
                        MyPoint.Color = Color.LimeGreen
                        MyPoint.YValues = {Limit}

                        QChart(z).Series(1).Points(Phase).Color = Color.LightGreen 'Change Left 100 - %
                        QChart(z).Series(1).Points(Phase).YValues = {Amplitude - Limit}

                    Else
                        MyPoint.Color = Color.Red
                        MyPoint.YValues = {Amplitude}

                        QChart(z).Series(1).Points(Phase).Color = Color.WhiteSmoke 'Change Left 100 - %
                        QChart(z).Series(1).Points(Phase).YValues = {Limit - Amplitude}

                    End If

                    ' Percent charts track the lowest relevant value so the Y axis can start just
                    ' below it. The limit is the seed, and only positive values can lower the
                    ' extreme.
                    If MaxAmplitude(QChart(z).MinMaxIndex) = 0 Then
                        MaxAmplitude(QChart(z).MinMaxIndex) = Limit
                        Extremes_U_Increase(QChart(z).MinMaxIndex) = True
                    End If

                    If Amplitude > 0 Then

                        If Limit < MaxAmplitude(QChart(z).MinMaxIndex) Then
                            MaxAmplitude(QChart(z).MinMaxIndex) = Limit
                            Extremes_U_Increase(QChart(z).MinMaxIndex) = True
                        End If

                        If Amplitude < MaxAmplitude(QChart(z).MinMaxIndex) Then
                            MaxAmplitude(QChart(z).MinMaxIndex) = Amplitude
                            Extremes_U_Increase(QChart(z).MinMaxIndex) = False
                        End If
                    End If

                Else

                    ' Count-type charts pass when at or below the limit. Pass draws the value in
                    ' green with a WhiteSmoke margin up to the limit. Fail draws the limit in red
                    ' with the excess in salmon on top.
                    If Amplitude <= Limit Then
                        ColorBar = Color.LimeGreen
                        MyPoint.YValues = {Amplitude}

                        ColorTriangle = Color.WhiteSmoke
                        QChart(z).Series(1).Points(Phase).YValues = {Limit - Amplitude}
                    Else
                        ColorBar = Color.Red
                        MyPoint.YValues = {Limit}

                        ColorTriangle = Color.Salmon
                        QChart(z).Series(1).Points(Phase).YValues = {Amplitude - Limit}

                    End If

                    ' The last character of DataKey is the phase number, with 0 for the
                    ' multi-phase point. With QualityReportStyle 2 every per-phase bar and its
                    ' excess turn light gray.
                    PhaseNo = CByte(Right(MyPoint("DataKey"), 1))
                    If MySMA.Devices(TypeOM).QualityReportStyle = 2 And PhaseNo > 0 Then
                        ColorBar = Color.LightGray
                        If ColorTriangle = Color.Salmon Then ColorTriangle = Color.LightGray
                    End If

                    MyPoint.Color = ColorBar
                    QChart(z).Series(1).Points(Phase).Color = ColorTriangle

                    ' Here the largest limit or value is tracked, and the flag tells whether a
                    ' measured value set the maximum.
                    If MaxAmplitude(QChart(z).MinMaxIndex) = 0 Then
                        MaxAmplitude(QChart(z).MinMaxIndex) = Limit
                        Extremes_U_Increase(QChart(z).MinMaxIndex) = True
                    End If

                    If Limit > MaxAmplitude(QChart(z).MinMaxIndex) Then
                        MaxAmplitude(QChart(z).MinMaxIndex) = Limit
                        Extremes_U_Increase(QChart(z).MinMaxIndex) = True
                    End If

                    If Amplitude > MaxAmplitude(QChart(z).MinMaxIndex) Then
                        MaxAmplitude(QChart(z).MinMaxIndex) = Amplitude
                        Extremes_U_Increase(QChart(z).MinMaxIndex) = False
                    End If

                End If

                Phase += 1
            Next

        Next

        ' Second pass: axes are set only after every chart with the same MinMaxIndex has updated
        ' the shared extreme.
        For z = 0 To QChart.Length - 1

            If QChart(z).Percent = True Then
                QChart(z).ChartAreas(0).AxisY.Maximum = 100

                Scale = 0
                ' Percent axes run to 100 and start one step below the lowest value, rounded down
                ' to that step: 5 for Frequency and SignalVoltage, 10 for the others. For example,
                ' 97.3 → 95 − 5 = 90 and 83 → 80 − 10 = 70. The minimum is never below 0.
                If QChart(z).Name = "Frequency" Or QChart(z).Name = "SignalVoltage" Then
                    Scale = (MaxAmplitude(QChart(z).MinMaxIndex) \ 5) * 5 - 5
                Else
                    Scale = (MaxAmplitude(QChart(z).MinMaxIndex) \ 10) * 10 - 10
                End If

                If Scale < 0 Then Scale = 0

                QChart(z).ChartAreas(0).AxisY.Minimum = Scale

            Else

                QChart(z).ChartAreas(0).AxisY.Minimum = 0

                ' If a limit is the largest value, the axis ends exactly at it. If a measured
                ' value exceeds it, the axis is rounded down to tens plus 20, for example 37 → 50.
                If Extremes_U_Increase(QChart(z).MinMaxIndex) = True Then
                    QChart(z).ChartAreas(0).AxisY.Maximum = MaxAmplitude(QChart(z).MinMaxIndex)
                Else
                    QChart(z).ChartAreas(0).AxisY.Maximum = (MaxAmplitude(QChart(z).MinMaxIndex) \ 10) * 10 + 20
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Fills range bars (series 0) and single markers (series 1) from DataPoints, with values
    ''' converted by each point's P100Type, then sets a shared Y axis and the legend texts.
    ''' </summary>
    Private Sub RefreshChartMinMax()
        Dim MinAmplitude As Single = 0
        Dim MaxAmplitude As Single = 0
        Dim Amplitude_min As String
        Dim Amplitude_max As String
        Dim Amplitude As String
        Dim SearchKey_min As String
        Dim SearchKey_max As String

        ' Each point's DataKey custom property names a measurement; its _Min and _Max entries must
        ' also exist when the base key does.
        For Each MyPoint As DataPoint In MinMaxChart.Series(0).Points
            Amplitude_min = 0
            Amplitude_max = 0

            SearchKey_min = MyPoint("DataKey") & "_Min"
            SearchKey_max = MyPoint("DataKey") & "_Max"

            If DataPoints.ContainsKey(MyPoint("DataKey")) Then

                Amplitude_min = MyMeasurements.MeasSett.Proc100.GetValue2Proc(0, DataPoints(SearchKey_min).ValueNoPrefix, MyPoint("P100Type"))
                Amplitude_max = MyMeasurements.MeasSett.Proc100.GetValue2Proc(0, DataPoints(SearchKey_max).ValueNoPrefix, MyPoint("P100Type"))

                ' A value of "0" with no unit marks an unavailable measurement. The point gets a
                ' placeholder of 500 and is hidden with IsEmpty, and it is left out of the axis
                ' range.
                If DataPoints(MyPoint("DataKey")).Value = "0" And DataPoints(MyPoint("DataKey")).Unit = "" Then
                    MyPoint.YValues = {500, 500}
                    MyPoint.IsEmpty = True

                Else
                    ' Both trackers start at 0, so the axis minimum only moves for negative minima
                    ' and the maximum only for positive maxima.
                    If Amplitude_min < MinAmplitude Then MinAmplitude = Amplitude_min
                    If Amplitude_max > MaxAmplitude Then MaxAmplitude = Amplitude_max
                    MyPoint.YValues = {Amplitude_min, Amplitude_max}
                    MyPoint.IsEmpty = False

                End If

            End If

        Next

        ' Marker points take one converted value repeated four times; a point is hidden when its
        ' unit is empty, and these values do not affect the axis range.
        For Each MyPoint As DataPoint In MinMaxChart.Series(1).Points
            Amplitude = 0

            SearchKey_min = MyPoint("DataKey")
            If DataPoints.ContainsKey(SearchKey_min) Then

                If DataPoints(MyPoint("DataKey")).Unit = "" Then
                    MyPoint.YValues = {500, 500, 500, 500}
                    MyPoint.IsEmpty = True
                Else
                    Amplitude = MyMeasurements.MeasSett.Proc100.GetValue2Proc(0, DataPoints(SearchKey_min).ValueNoPrefix, MyPoint("P100Type"))
                    MyPoint.YValues = {Amplitude, Amplitude, Amplitude, Amplitude}
                    MyPoint.IsEmpty = False
                End If

            End If

        Next

        ' A negative minimum is rounded to tens and one step is subtracted, for example −23 → −30.
        ' Zero stays as the floor.
        If MinAmplitude <> 0 Then MinAmplitude = (MinAmplitude \ 10) * 10 - 10
        MinMaxChart.ChartAreas(0).AxisY.Minimum = MinAmplitude

        ' The maximum is rounded down to tens plus 20, for example 108 → 120, which also leaves
        ' room when the maximum is 0.
        MinMaxChart.ChartAreas(0).AxisY.Maximum = (MaxAmplitude \ 10) * 10 + 20
        ' The interval is 10 for each full 50 of range. For example, −30 to 120 is 150, so 3 × 10
        ' = 30.
        MinMaxChart.ChartAreas(0).AxisY.Interval = ((MinMaxChart.ChartAreas(0).AxisY.Maximum - MinMaxChart.ChartAreas(0).AxisY.Minimum) \ 50) * 10


        ' Legend cells carry their DataPoints key in Tag; unavailable values ("0" with no unit)
        ' show as blank.
        For Each MyItem As LegendItem In MinMaxChart.Legends(0).CustomItems
            For Each myCell As LegendCell In MyItem.Cells
                If DataPoints.ContainsKey(myCell.Tag) Then
                    myCell.Text = DataPoints(myCell.Tag).Value & " " & DataPoints(myCell.Tag).Unit

                    If DataPoints(myCell.Tag).Value = "0" And DataPoints(myCell.Tag).Unit = "" Then myCell.Text = ""

                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Colours alarm markers in the Alarm* legends from the enable mask and the current alarm
    ''' flags, shows Sett_* values in their cells, then draws the alarm counters with an axis of at
    ''' least 10.
    ''' </summary>
    Private Sub RefreshChartAlarms() 'Refresh alarm enter counter
        Dim FlagAL As String

        Dim Scale As Integer

        ' AlFlag_2, when present, is prepended, so it forms the high-order part of the hex flag
        ' string passed to Decode_Bit.
        FlagAL = DataPoints("AlFlag_1").ValueHex

        If DataPoints.ContainsKey("AlFlag_2") Then
            FlagAL = DataPoints("AlFlag_2").ValueHex & FlagAL
        End If

        For Each MyLegend As Legend In AlarmChart.Legends
            If MyLegend.Name Like "Alarm*" Then
                For Each MyItem As LegendItem In MyLegend.CustomItems
                    For Each MyCell As LegendCell In MyItem.Cells
                        If CStr(MyCell.Tag) <> "" Then

                            ' Tags that are DataPoints keys are settings and only Sett_* ones are
                            ' displayed. Any other non-empty tag is taken as a one-based alarm
                            ' number.
                            If DataPoints.ContainsKey(MyCell.Tag) Then 'Settings

                                If MyCell.Tag Like "Sett_*" Then
                                    MyCell.Text = DataPoints(MyCell.Tag).Value

                                End If

                            Else 'Alarms

                                ' Alarm n reads position n − 1, passed as both bounds of
                                ' Decode_Bit. Disabled alarms are gray, enabled and inactive
                                ' alarms light green, and active alarms orange-red.
                                If DecodeSettMeas.Decode_Bit(MyMeasurements.AlarmEnabledFlag, MyCell.Tag - 1, MyCell.Tag - 1) = 0 Then
                                    MyItem.MarkerColor = Color.LightGray

                                Else

                                    If DecodeSettMeas.Decode_Bit(FlagAL, MyCell.Tag - 1, MyCell.Tag - 1) = 0 Then
                                        MyItem.MarkerColor = Color.LightGreen
                                    Else
                                        MyItem.MarkerColor = Color.OrangeRed
                                    End If

                                End If

                            End If
                        End If

                    Next
                Next
            End If
        Next


        Scale = 0

        ' An Al_Rec value of 0 shows the Upgrade legend instead of the counters.
        If DataPoints("Al_Rec").Value = 0 Then
            AlarmChart.Legends("Upgrade").Enabled = True
        Else
            AlarmChart.Legends("Upgrade").Enabled = False
        End If

        Dim DataKey As String

        ' Counters are missing for some points, and those points are drawn as 0.
        For Each MyPoint As DataPoint In AlarmChart.Series(0).Points
            DataKey = MyPoint("DataKey")
            If DataPoints.ContainsKey(DataKey) Then
                MyPoint.YValues = New Double() {CDbl(DataPoints(DataKey).Value)}
            Else
                MyPoint.YValues = New Double() {0}
            End If

            If MyPoint.YValues(0) > Scale Then Scale = MyPoint.YValues(0)

        Next

        ' AutoScale returns at least 1, so the floor of 10 keeps five whole intervals (Scale \ 5)
        ' on the axis.
        Scale = AutoScale(Scale)
        If Scale < 10 Then Scale = 10

        AlarmChart.ChartAreas(0).AxisY.Maximum = Scale
        AlarmChart.ChartAreas(0).AxisY.Interval = Scale \ 5
        ' The first item of Legend1 shows the statistics caption followed by the Al_Reset value.
        AlarmChart.Legends("Legend1").CustomItems(0).Name = ResLang.GetString("Res60_MeasRes_AlarmStatistics") & " " & DataPoints("Al_Reset").Value

    End Sub

    ''' <summary>
    ''' Rounds an axis maximum up to a step chosen from its order of magnitude; callers use the
    ''' result directly as AxisY.Maximum. Zero returns 1 so an axis never collapses.
    ''' </summary>
    Private Function AutoScale(ByVal Max As Double) As Double
        If Max = 0 Then Return 1

        Dim LogMax As Integer
        Dim Maximum As Single = 1
        Dim MaxExp As Double

        ' LogMax is the decimal exponent, rounded down: 37 → 1, 250 → 2, 0.5 → −1.
        LogMax = Int(Math.Log(Max) / Math.Log(10))

        ' MaxExp is always a power of ten, so only its values matter: up to 1 gives step 1, 10
        ' gives 2, 100 gives 20, 1000 gives 200, and larger gives 500.
        MaxExp = (10 ^ (LogMax + 1))

        Select Case MaxExp
            Case 0 To 1
                Maximum = 1
            Case 2 To 10
                Maximum = 2
            Case 11 To 100
                Maximum = 20
            Case 101 To 1000
                Maximum = 200
            Case Else
                Maximum = 500
        End Select

        'FIX - excetion for values over 90% and below 110%
        If Max > 90 And Max < 110 Then Return 120

        ' One full step is added and the result is truncated to whole steps: 37 → Int(1.85 + 1) ×
        ' 20 = 40, 250 → Int(1.25 + 1) × 200 = 400, 5 → Int(2.5 + 1) × 2 = 6. Values between 90
        ' and 110 have already returned 120.
        Return Int(Max / Maximum + 1) * Maximum
    End Function

End Class
