' Builds and refreshes the online measurement view: one tab with a grid per measurement page
' loaded from the device's measurement table, filled from device registers or simulation data, and
' optionally charted and written to a recorder file. Refresh reads the device settings and
' rebuilds pages and tabs when the layout can have changed, writes the static label cells, then
' runs RefreshOnTimer once. RefreshOnTimer reads the selected page's register blocks and passes
' each addressed measurement through DecodeMeasurements, which fills its text, grid cell and chart
' data point. Cell keys are linear indexes split into row and column by the page's column count.
' Connection, AlarmEnabledFlag, CounterExponent and the harmonic base arrays are shared by Refresh
' and the decoders, so Refresh must run before any timer refresh.
Imports MiQen2.OleDb

Public Class objMeasurements

    ''' <summary>
    ''' Device settings read in Refresh; keys such as C_Connect, Q_Connect, A_Flag and K_Modbus_T
    ''' steer labels, connection filtering and which database table is loaded.
    ''' </summary>
    Public MeasSett As New ObjMainSettings
    ''' <summary>
    ''' Pages keyed by page name; the same key is the TabPage Name, which is how the selected tab is
    ''' mapped back to its page.
    ''' </summary>
    Public Pages As New Dictionary(Of String, objMeasPage)
    ''' <summary>
    ''' Type of the last built layout; clearing it forces Refresh to reload the database and rebuild
    ''' all tabs.
    ''' </summary>
    Public LastTypeOM As String
    Public LastConnection As String
    Public Simulation As Boolean = False
    ''' <summary>
    ''' Hex text of the alarm enable settings, handed to the alarm decoders; kept from the previous
    ''' Refresh when neither A_Flag nor A_Flag1 exists.
    ''' </summary>
    Public AlarmEnabledFlag As String
    Public RecorderPath1 As String
    Public Recording As Boolean = False
    Public ResetMinMax As Boolean = False
    Public ResetAlarms As Boolean = False
    ''' <summary>
    ''' Pending relay command: 0 or 1 is written once on the next timer refresh and then reset to
    ''' 255, which means nothing pending.
    ''' </summary>
    Public ExternalRelayAction As Byte = 255
    ''' <summary>
    ''' Set from the ExtRelStat measurement each tick: false when the raw value is hex FF (255),
    ''' true otherwise; Refresh resets it to false.
    ''' </summary>
    Public ExternalRelayEnabled As Boolean = False

    Public SelectedTab As TabPage

    ''' <summary>
    ''' Bound when the object is created, so frmMeritve.TabControlMeas must already exist at that
    ''' point.
    ''' </summary>
    Private TabControl As TabControl = frmMeritve.TabControlMeas
    Private BarvaHeader As Color = Color.FromKnownColor(KnownColor.ControlLight)

    ''' <summary>
    ''' Per-counter exponents indexed by DecodeFlag, written by Koda rows whose DecodeUnit is EnExp
    ''' and read by EnCnt rows; an entry stays 0 until such a row is decoded.
    ''' </summary>
    Private CounterExponent(16) As Short
    ''' <summary>
    ''' Raw hex of the harmonic base readings, indexed by the first character of a Har-Base row's
    ''' DecodeFlag and read by Har-Abs rows of that group; InterHarmonicBase does the same for
    ''' iHar-Base and iHar rows.
    ''' </summary>
    Private HarmonicBase(4) As String
    Private InterHarmonicBase(7) As String

    ''' <summary>
    ''' Connection type wrapped in asterisks, such as *2* for setting value 2, so InStr against a
    ''' Connect list like *1*2*4* matches whole entries only; without C_Connect it is a lone
    ''' asterisk.
    ''' </summary>
    Private Connection As String
    ''' <summary>
    ''' Modbus table number from K_Modbus_T at the last Refresh; a change invalidates the loaded
    ''' layout.
    ''' </summary>
    Private LastMBtable As Byte = 0
    Private ConnectionQ As Byte
    Private TypeOM As String
    Private SerNo As String


    ''' <summary>
    ''' Reloads settings for the given device, rebuilds tabs only when the layout can have changed,
    ''' otherwise blanks the existing grids and rewrites their labels, and ends with one immediate
    ''' timer refresh. Simulate must be text CBool accepts, such as True or False.
    ''' </summary>
    Public Sub Refresh(ByVal newTypeOM As String, ByVal newSerNo As String, ByVal SoftVer_Str As String, ByVal Simulate As String)
        TypeOM = newTypeOM
        SerNo = newSerNo
        Simulation = CBool(Simulate)

        If Simulation Then
            MeasSett.GetSettingsSimulation(TypeOM)
        Else
            MeasSett.ReadSettings(TypeOM, "Measurements", False, False, False, SoftVer_Str, SerNo)
        End If

        If MeasSett.Settings.ContainsKey("C_Connect") Then
            Connection = "*" & MeasSett.Settings("C_Connect").Reg(1).New_ValueDec & "*"
        Else
            Connection = "*"
        End If

        If MeasSett.Settings.ContainsKey("Q_Connect") Then
            ' ConnectionQ chooses the labels of ResLLQ and ResLLQ1 cells; 0 when the setting is
            ' absent.
            ConnectionQ = MeasSett.Settings("Q_Connect").Reg(1).New_ValueDec
        Else
            ConnectionQ = 0
        End If

        If MeasSett.Settings.ContainsKey("A_Flag") Then AlarmEnabledFlag = MeasSett.Settings("A_Flag").Reg(1).New_ValueHex
        ' A_Flag1 is placed in front of A_Flag, so the combined hex string has A_Flag1 as its
        ' leading part.
        If MeasSett.Settings.ContainsKey("A_Flag1") Then AlarmEnabledFlag = MeasSett.Settings("A_Flag1").Reg(1).New_ValueHex & AlarmEnabledFlag

        If MeasSett.Settings.ContainsKey("K_Modbus_T") Then
            ' Clearing LastTypeOM makes the check below rebuild, since the Modbus table selects a
            ' different database table.
            If LastMBtable <> MeasSett.Settings("K_Modbus_T").Reg(1).New_ValueDec Then LastTypeOM = ""
            LastMBtable = MeasSett.Settings("K_Modbus_T").Reg(1).New_ValueDec
        End If

        ' Rebuild when the device type changed, after a Modbus table change, or every time for
        ' devices whose flag matches AlarmCount_*, because LoadMeasDatabase trims their Alarms
        ' page according to the settings just read.
        If LastTypeOM <> TypeOM Or MySMA.Devices(TypeOM).Flag Like "AlarmCount_*" Then
            LoadMeasDatabase()

            TabControl.TabPages.Clear()
            For Each KVPage In Pages
                Dim Grid As objMeasGrid
                Dim TabPage As New TabPage(KVPage.Value.Info.TextTab)
                TabPage.Name = KVPage.Key
                TabPage.BackColor = Color.FromKnownColor(KnownColor.Window)
                Grid = New objMeasGrid(KVPage.Key, KVPage.Value.Info)
                ' Indexes run from 0 to LastIndex, so LastIndex 23 on a 4-column page gives 23 \ 4
                ' + 1 = 6 rows.
                Grid.RowCount = KVPage.Value.Info.LastIndex \ KVPage.Value.Info.Cols + 1
                TabPage.Controls.Add(Grid)

                If KVPage.Value.Info.GraphicSupported Then
                    ' The chart gets the first character of the connection value, e.g. 2 from *2*,
                    ' or empty text when there is no C_Connect.
                    KVPage.Value.Graphics = New objMeasGraphic(TypeOM, KVPage.Value, TabPage, Mid(Connection, 2, 1))
                    ' The chart object is created either way; the per-page DefaultViewChart option
                    ' decides whether the grid starts hidden behind it.
                    Grid.Visible = Not MyOptions.MeasPages(KVPage.Key).DefaultViewChart
                End If

                TabControl.TabPages.Add(TabPage)

                ' Only the first added tab sets the toolbar buttons, matching the tab shown first
                ' after the rebuild.
                If TabControl.TabCount = 1 Then
                    If KVPage.Value.Info.GraphicSupported Then
                        frmMeritve.ButtonGraphic.Enabled = True
                    Else
                        frmMeritve.ButtonGraphic.Enabled = False
                    End If
                    If KVPage.Value.Info.RecorderSupported Then
                        frmMeritve.ButtonRecorder.Enabled = True
                    Else
                        frmMeritve.ButtonRecorder.Enabled = False
                    End If
                End If

                For Each KVMeasurement In KVPage.Value.Measurements
                    ' Key 9 on a 4-column page lands at row 9 \ 4 = 2, column 9 Mod 4 = 1.
                    Dim Row As Short = KVMeasurement.Key \ KVPage.Value.Info.Cols
                    Dim Col As Short = KVMeasurement.Key Mod KVPage.Value.Info.Cols

                    If KVMeasurement.Value.Color Then Grid.Rows(Row).Cells(Col).Style.BackColor = BarvaHeader

                    ' Address 0 marks static label cells, written here once per Refresh; addressed
                    ' cells are filled by RefreshOnTimer.
                    If KVMeasurement.Value.Address = 0 Then DecodeMeasResources(KVMeasurement.Key, KVMeasurement.Value, KVPage.Value, Grid)
                Next
            Next
        Else
            For Each KVPage In Pages
                ' Same layout: only the chart's connection is updated, and only when the
                ' connection changed since the last Refresh.
                If LastConnection <> Connection And KVPage.Value.Info.GraphicSupported Then
                    KVPage.Value.Graphics.Connection = Mid(Connection, 2, 1)
                End If

                Dim Grid As objMeasGrid = TabControl.TabPages(KVPage.Key).Controls("Grid")

                ' Every cell is blanked and the labels rewritten because they depend on settings
                ' just reread; addressed cells of pages other than the selected one stay blank
                ' until their tab is refreshed.
                For Each Col In Grid.Columns
                    For Each Row In Grid.Rows
                        Grid.Rows(Row.Index).Cells(Col.Index).Value = ""
                    Next
                Next

                For Each KVMeasurement In KVPage.Value.Measurements
                    If KVMeasurement.Value.Address = 0 Then DecodeMeasResources(KVMeasurement.Key, KVMeasurement.Value, KVPage.Value, TabControl.Controls(KVPage.Key).Controls("Grid"))
                Next
            Next
        End If
        ' Remembered so the next Refresh can tell whether a rebuild or a chart connection update
        ' is needed.
        LastTypeOM = TypeOM
        LastConnection = Connection
        ExternalRelayEnabled = False
        SelectedTab = TabControl.SelectedTab
        ' DoEvents lets the form process pending window messages so the rebuilt tabs are shown
        ' before the first device read.
        System.Windows.Forms.Application.DoEvents()
        RefreshOnTimer()
    End Sub

    ''' <summary>
    ''' Reads and decodes the selected page only. Returns False when there are no tabs, when BrFlag
    ''' is 1 during reading, or on any error including an empty block; True after a full pass.
    ''' </summary>
    Function RefreshOnTimer() As Boolean
        If TabControl.TabCount = 0 Then Exit Function

        SelectedTab = TabControl.SelectedTab
        Dim Page As objMeasPage = Pages(SelectedTab.Name)

        ' Static, so MeasCount survives between calls; it cycles 0 to 4 and is passed to the
        ' simulation source.
        Static Dim MeasCount As Byte = 0
        Dim Address As Short
        If MeasCount > 4 Then MeasCount = 0

        ' From here any run-time error jumps to Napaka and leaves with the function's default
        ' False, without a message.
        On Error GoTo Napaka

        If Not Simulation Then
            ' One-shot commands set from outside the class: each is written once and its flag
            ' cleared; none is sent in simulation.
            If ResetMinMax Then
                MyComm.WriteReg(40013, CodeT1(256))
                ResetMinMax = False
            End If

            If ResetAlarms Then
                MyComm.WriteReg(40013, CodeT1(4096))
                ResetAlarms = False
            End If

            If ExternalRelayAction = 0 Or ExternalRelayAction = 1 Then
                MyComm.WriteReg(40015, CodeT1(ExternalRelayAction))
                ExternalRelayAction = 255
            End If

            ' Each block of the page's read list is fetched into its Text; BrFlag 1 aborts the
            ' tick before anything is decoded.
            For Each KV In Page.ReadNiz.Items
                KV.Value.Text = MyComm.ReadBlock(Page.ReadNiz, KV.Key)
                If BrFlag = 1 Then Return False
            Next

            ' Any empty block stops the tick through the error handler, so no measurement of this
            ' tick is decoded and the grid keeps its previous values.
            For Each KV In Page.ReadNiz.Items
                If KV.Value.Text = "" Then
                    Err.Raise(0, "Online measurements", "Empty array " & KV.Key)
                    Exit Function
                End If
            Next
        End If

        ' Header and data line are rebuilt from scratch every tick; columns are appended below in
        ' measurement order.
        Page.FileRecorder.Header = TypeOM & ComaSeparator & SerNo
        Page.FileRecorder.DataRecord = Format(Now, "Short Date") & ComaSeparator & Format(Now, "Long Time")
        Dim RecorderStart As Boolean = False
        ' RecorderStart is true only on a tick where the page's recorder reports Recording while
        ' the class flag Recording is still false; it is handed to AddRecord.
        If Not Recording And Page.FileRecorder.Recording Then
            Page.FileRecorder.StartRecording()
            RecorderStart = True
        End If

        Dim HarmonicGroupRecorder As Short = 0

        ' Only addressed measurements are read and decoded; static label cells were already
        ' written by Refresh.
        For Each KV In Page.Measurements
            If KV.Value.Address > 0 Then
                If Simulation Then
                    KV.Value.ValueHex = MySMA.SimulationData.GetValue(KV.Value.ResKey, KV.Value.Code, KV.Value.ColRowNo, MeasCount, KV.Value.DecodeFlag, Me)
                Else
                    If BrFlag = 1 Then Return False
                    ' Pulls NumOfReg registers starting at Address out of block ReadIndex as hex
                    ' text; an empty result skips decoding and leaves the old text.
                    KV.Value.ValueHex = GetRegFromArray(Page.ReadNiz, KV.Value.ReadIndex, KV.Value.Address, KV.Value.NumOfReg)
                End If

                If KV.Value.ValueHex <> "" Then DecodeMeasurements(KV.Key, KV.Value)

                If Page.Info.RecorderSupported Then
                    ' A measurement is logged only if LoadMeasDatabase or CopyHarmonics flagged it
                    ' SaveToFile and its group is enabled in the recorder.
                    If KV.Value.SaveToFile AndAlso Page.FileRecorder.MeasGroups(KV.Value.Group) Then
                        Select Case KV.Value.Code
                            ' Codes below 20 are alarm columns titled with their DecodeFlag; codes
                            ' 3010 to 3012 add no column of their own but record their group,
                            ' whose whole harmonic header block is appended after the loop.
                            Case Is < 20 'Alarm
                                Page.FileRecorder.Header = Page.FileRecorder.Header & ComaSeparator & ResLang.GetString("Res35_Alarms_Alarm") & " " & KV.Value.DecodeFlag
                            Case 3010, 3011, 3012
                                HarmonicGroupRecorder = KV.Value.Group
                            Case Else
                                Page.FileRecorder.Header = Page.FileRecorder.Header & ComaSeparator & MySMA.Measurements(KV.Value.Code).ShortName
                        End Select

                        If KV.Value.Code < 20 Then
                            Page.FileRecorder.DataRecord = Page.FileRecorder.DataRecord & ComaSeparator & KV.Value.TextValueNoPrefix
                        Else
                            ' DataType 0 writes value and unit together, 1 the value only; alarm
                            ' columns always use TextValueNoPrefix.
                            If Page.FileRecorder.DataType = 0 Then Page.FileRecorder.DataRecord = Page.FileRecorder.DataRecord & ComaSeparator & KV.Value.TextValue & " " & KV.Value.TextUnit
                            If Page.FileRecorder.DataType = 1 Then Page.FileRecorder.DataRecord = Page.FileRecorder.DataRecord & ComaSeparator & KV.Value.TextValue
                        End If
                    End If
                End If

                If KV.Value.DecodeValue = "ExtRelStat" Then
                    If Val("&H" & KV.Value.ValueHex) = 255 Then
                        ExternalRelayEnabled = False
                    Else
                        ExternalRelayEnabled = True
                    End If
                End If
            End If
        Next

        ' Uses the last harmonic group seen; one block of 3 × HarmonicMax titles goes at the end
        ' of the header line.
        If HarmonicGroupRecorder > 0 Then
            Page.FileRecorder.Header = Page.FileRecorder.Header & ComaSeparator & HarmonicRecorderHeader(HarmonicGroupRecorder, MySMA.Devices(TypeOM).HarmonicMax)
        End If

        ' Advanced only after a completed pass; an early return or error leaves it unchanged.
        MeasCount = MeasCount + 1

        ' Charts redraw only while visible, but their data points were updated during decoding
        ' either way.
        If Not IsNothing(Page.Graphics) Then
            If Page.Graphics.Visible Then
                Page.Graphics.RefreshCharts()
            End If
        End If

        If Page.Info.RecorderSupported Then
            If Recording Then Page.FileRecorder.AddRecord(RecorderStart)
        End If

        Return True
' Error target: exits with the function's default False.
Napaka:
        Exit Function
    End Function

    ''' <summary>
    ''' Copies the selected page's grid to the clipboard as tab-separated lines, one per grid row.
    ''' With SeparateUnit every column after the first becomes two fields, value and unit, and empty
    ''' cells emit a tab so columns stay aligned; e.g. a row Label | 230.1 V becomes Label, 230.1,
    ''' V.
    ''' </summary>
    Sub CopyMeasurements(Optional ByVal SeparateUnit As Boolean = False)
        Dim ToClipboard As String = ""
        Dim Text As String = ""
        Dim Page As objMeasPage = Pages(SelectedTab.Name)
        Dim Grid As objMeasGrid = SelectedTab.Controls("Grid")

        For Each Row In Grid.Rows
            For Each Col In Grid.Columns
                ' Same linear index as the grid layout: row 2, column 1 on a 4-column page is key
                ' 9.
                Dim index As Short = Row.index * Page.Info.Cols + Col.Index

                If Page.Measurements.ContainsKey(index) Then
                    Text = Page.Measurements(index).Text
                    If SeparateUnit Then
                        If Col.Index = 0 Then
                            Text = Page.Measurements(index).TextValue
                        Else
                            ' Trim strips only spaces, so an empty unit still leaves a trailing
                            ' tab and the field count stays the same.
                            Text = Trim(Page.Measurements(index).TextValue & vbTab & Page.Measurements(index).TextUnitCopy)
                        End If
                    End If
                Else
                    Text = ""
                    If SeparateUnit Then
                        If Col.Index = 0 Then
                            Text = ""
                        Else
                            Text = vbTab
                        End If
                    End If
                End If

                If Col.Index = 0 Then
                    ToClipboard = ToClipboard & Text
                Else
                    ToClipboard = ToClipboard & vbTab & Text
                End If
            Next
            ToClipboard = ToClipboard & vbCrLf
        Next

        Clipboard.Clear()
        Clipboard.SetText(ToClipboard)
    End Sub

    ''' <summary>
    ''' Turns one measurement's raw hex into TextValue, TextUnit, TextUnitCopy and Text, feeds the
    ''' chart data point and writes the grid cell. It always uses the selected tab's page and grid,
    ''' so it must only be called for measurements of that page, as RefreshOnTimer does.
    ''' </summary>
    Private Sub DecodeMeasurements(ByVal Key As String, ByVal Measurement As objMeasurement)
        Dim Grid As objMeasGrid = SelectedTab.Controls("Grid")
        Dim Page As objMeasPage = Pages(SelectedTab.Name)

        Dim Row As Short = Key \ Page.Info.Cols
        Dim Col As Short = Key Mod Page.Info.Cols
        Dim Harmonic As Short
        Dim Indeks As Short
        Dim Text As String = ""
        Dim PrefixUnit As String = ""
        ' Decimal places follow the fixed exponent, e.g. FixExponent -2 gives 2 decimals; code
        ' 1220 is forced to 1.
        Dim ExponentDigits As Byte = Math.Abs(Measurement.FixExponent)
        Dim HarmonicGroup As Byte
        If Measurement.Code = 1220 Then ExponentDigits = 1
        Dim Value As Short
        Dim Value1 As Single
        Dim Value2 As Integer
        Dim BaseUnit As String
        Dim ReturnString As String

        Select Case Measurement.DecodeValue
            Case "T1"
                ' Unsigned scaling: hex 08FC is 2300, and with FixExponent -1 it shows as 230.0.
                Measurement.TextValue = Fmt(Convert.ToInt32(Measurement.ValueHex, 16) * Math.Pow(10, Measurement.FixExponent), ExponentDigits)
            Case "T2"
                ' T2 is signed; TempUnit values go through Temperatura_C2F with the Temperature
                ' unit setting's key before formatting.
                Value = Decode_SignedInteger(Convert.ToInt32(Measurement.ValueHex, 16))
                If Measurement.DecodeUnit = "TempUnit" Then
                    Value1 = CSng(Temperatura_C2F(CSng(Value * Math.Pow(10, Measurement.FixExponent)), CByte(MeasSett.Proc100.Units.Items("Temperature").Key)))
                    Measurement.TextValue = Fmt(Value1, ExponentDigits)
                Else
                    Measurement.TextValue = Fmt(Value * Math.Pow(10, Measurement.FixExponent), ExponentDigits)
                End If
            Case "EnCnt"
                Value2 = Convert.ToInt32(Measurement.ValueHex, 16)
                ' AutoPredpona fills TextValue and TextUnit from the raw count and the counter's
                ' stored exponent; the EnCnt unit case below appends the base unit.
                AutoPredpona(Value2, CounterExponent(Measurement.DecodeFlag), "", Measurement.TextValue, Measurement.TextUnit)
            Case "EnCost"
                ' Cost uses the E_ExpC setting text as the power of ten and always 2 decimals.
                Measurement.TextValue = Fmt(Convert.ToInt32(Measurement.ValueHex, 16) * Math.Pow(10, MeasSett.Settings("E_ExpC").Text), 2)
            Case "T5", "T6"
                Measurement.TextValue = DecodeMeas_T5(Measurement.ValueHex, 100, PrefixUnit, Measurement.TextValueNoPrefix)
            Case "T7"
                Measurement.TextValue = DecodeMeas_T7(Measurement.ValueHex, PrefixUnit)
            Case "Float"
                Measurement.TextValue = DecodeMeas_Float(Measurement.ValueHex, ExponentDigits)
            Case "Time_T9"
                Measurement.TextValue = Decode_TimeT9(Mid(Measurement.ValueHex, 1, 4), Mid(Measurement.ValueHex, 5, 4))
            Case "Date_T10"
                Measurement.TextValue = Decode_DateT10(Left(Measurement.ValueHex, 4), Right(Measurement.ValueHex, 4))
            Case "Date_Long"
                Measurement.TextValue = Decode_DateT10(Mid(Measurement.ValueHex, 9, 4), Mid(Measurement.ValueHex, 13, 4))
            Case "Date_Short"
                Measurement.TextValue = Decode_DateTimeShort(Measurement.ValueHex)
            Case "Alarm"
                Measurement.TextValue = DecodeMeas_Alarms(Measurement.ValueHex, Measurement.DecodeFlag, AlarmEnabledFlag, Measurement.TextValueNoPrefix)
            Case "AlEvents"
                Measurement.TextValue = DecodeMeas_AlarmEvents(Measurement.ValueHex, Measurement.DecodeFlag, AlarmEnabledFlag)
            Case "AlReset"
                Measurement.TextValue = DecodeMeas_AlarmResetDT(Measurement.ValueHex)
            Case "Flicker"
                Measurement.TextValue = Decode_Flicker(Measurement.ValueHex, Measurement.FixExponent)
            Case "Q_RepNo"
                Measurement.TextValue = DecodeMeas_Q_ReportNumber(Measurement.ValueHex, MeasSett)
            Case "Q_StDate"
                Measurement.TextValue = DecodeMeas_Q_StartDate(Measurement.ValueHex, MeasSett)
            Case "Q_EndDate"
                Measurement.TextValue = DecodeMeas_Q_EndDate(Measurement.ValueHex, MeasSett)
            Case "Q_Status"
                Measurement.TextValue = DecodeMeas_Q_Status(Measurement.ValueHex, MeasSett)
            Case "Q_Compl"
                Measurement.TextValue = DecodeMeas_Q_Compliance(Measurement.ValueHex, Measurement.FixExponent, Measurement.DecodeFlag, MeasSett)
            Case "Q_Data"
                Measurement.TextValue = DecodeMeas_Q_Data(Measurement.ValueHex, Measurement.FixExponent, Measurement.DecodeFlag, MeasSett)
            Case "InOut"
                Measurement.TextValue = DecodeMeas_InputOutput(Measurement.ValueHex, Measurement.DecodeFlag, MeasSett, Measurement.TextUnit)
            Case "UnixTime"
                Measurement.TextValue = DecodeMeas_UnixTime(Measurement.ValueHex)
            Case "UnixTimeOff"
                Measurement.TextValue = DecodeMeas_UnixTimeOffset(Measurement.ValueHex)
            Case "SyncStat"
                Measurement.TextValue = DecodeMeas_SyncStatus(Measurement.ValueHex)
            Case "CRCStat"
                Measurement.TextValue = DecodeMeas_CRCStatus(Measurement.ValueHex)
            Case "RelStat"
                Measurement.TextValue = DecodeMeas_RelayStatus(Measurement.ValueHex)
            Case "Har-Base"
                Measurement.TextValue = DecodeMeas_T5(Measurement.ValueHex, 100, PrefixUnit, Measurement.TextValueNoPrefix)
                ' Stored for the Har-Abs and iHar rows of the same group; those rows use whatever
                ' base was stored last.
                HarmonicBase(Left(Measurement.DecodeFlag, 1)) = Measurement.ValueHex
            Case "iHar-Base"
                Measurement.TextValue = DecodeMeas_T5(Measurement.ValueHex, 100, PrefixUnit, Measurement.TextValueNoPrefix)
                InterHarmonicBase(Left(Measurement.DecodeFlag, 1)) = Measurement.ValueHex
            Case "Har-Abs"
                HarmonicGroup = Left(Measurement.DecodeFlag, 1)
                ' DecodeFlag carries group and harmonic: e.g. 20005 is group 2, and its last four
                ' characters 0005 give harmonic 5.
                Harmonic = Right(Measurement.DecodeFlag, 4)
                ' Raw value divided by 100, e.g. hex 01F4 = 500 gives 5; it becomes the chart's
                ' slot 0 value, zeroed when the connection is not listed.
                Value1 = CInt("&H" & Measurement.ValueHex) / 100

                If Page.Info.GraphicSupported Then
                    Page.Graphics.HarmonicDataPoints(HarmonicGroup - 1, Harmonic, 0) = Value1
                    If InStr(Measurement.Connect, Connection) = 0 Then Page.Graphics.HarmonicDataPoints(HarmonicGroup - 1, Harmonic, 0) = 0
                End If

                ' The shown value decodes the group's stored base hex with this percentage passed
                ' where plain T5 rows pass 100.
                Measurement.TextValue = DecodeMeas_T5(HarmonicBase(HarmonicGroup), Value1, PrefixUnit, Measurement.TextValueNoPrefix)
            Case "Har-Deg"
                HarmonicGroup = Left(Measurement.DecodeFlag, 1)
                Harmonic = Right(Measurement.DecodeFlag, 4)
                Indeks = Decode_SignedInteger(CInt("&H" & Measurement.ValueHex))
                Measurement.TextValue = Fmt(Indeks * Math.Pow(10, Measurement.FixExponent), ExponentDigits)
                ' Slot 1 of the harmonic chart point holds the angle text, zeroed for connections
                ' not listed.
                Page.Graphics.HarmonicDataPoints(HarmonicGroup - 1, Harmonic, 1) = Measurement.TextValue
                If InStr(Measurement.Connect, Connection) = 0 Then Page.Graphics.HarmonicDataPoints(HarmonicGroup - 1, Harmonic, 1) = 0
            Case "iHar"
                HarmonicGroup = Left(Measurement.DecodeFlag, 1)
                Value1 = CInt("&H" & Measurement.ValueHex) / 100
                Measurement.TextValue = DecodeMeas_T5(InterHarmonicBase(HarmonicGroup), Value1, PrefixUnit, Measurement.TextValueNoPrefix)
            Case "Koda"
                Measurement.TextValue = MySMA.Measurements(Measurement.Code).Name
                If Measurement.DecodeUnit = "EnExp" Then
                    ' Stores the signed exponent for counter DecodeFlag so later EnCnt rows of
                    ' that counter use it; e.g. flag 3 appends the ImpExpEnCnt03 unit text when
                    ' that text is set.
                    CounterExponent(Measurement.DecodeFlag) = Decode_SignedInteger(CInt("&H" & Measurement.ValueHex))
                    BaseUnit = "ImpExpEnCnt" & Format(Val(Measurement.DecodeFlag), "00")
                    If MeasSett.Proc100.Units.Items(BaseUnit).Text <> "" Then Measurement.TextValue = Measurement.TextValue & " (" & MeasSett.Proc100.Units.Items(BaseUnit).Text & ")"
                End If
            Case Else
                Measurement.TextValue = Measurement.ValueHex
        End Select

        ' Without a prefix the plain value doubles as the no-prefix value; T7 always does, and
        ' Alarm keeps the one its decoder set.
        If (PrefixUnit = "" Or Measurement.DecodeValue = "T7") And (Measurement.DecodeValue <> "Alarm") Then Measurement.TextValueNoPrefix = Measurement.TextValue

        Select Case Measurement.DecodeUnit
            Case "Koda"
                Measurement.TextUnit = PrefixUnit & MySMA.Measurements(Measurement.Code).Unit
            Case "TempUnit"
                Measurement.TextUnit = MeasSett.Proc100.Units.Items("Temperature").Text
            Case "EnCnt"
                ' TextUnit already holds the prefix AutoPredpona set; the base unit comes from
                ' setting EnCnt plus the two-digit flag, e.g. EnCnt01, and an empty base unit
                ' clears the whole unit.
                BaseUnit = MeasSett.Proc100.Units.Items("EnCnt" & Format(Val(Measurement.DecodeFlag), "00")).Text
                Measurement.TextUnit = Measurement.TextUnit & BaseUnit
                If BaseUnit = "" Then Measurement.TextUnit = ""
            Case "%"
                Measurement.TextUnit = ResLang.GetString("Res01_00_Percent")
            Case "V"
                Measurement.TextUnit = PrefixUnit & ResLang.GetString("Res26_Unit_V")
            Case "A"
                Measurement.TextUnit = PrefixUnit & ResLang.GetString("Res26_Unit_A")
            Case "Deg"
                Measurement.TextUnit = ResLang.GetString("Res26_Unit_Deg")
            Case "InOutUnit"
                ' Keeps the unit DecodeMeas_InputOutput wrote.
                Measurement.TextUnit = Measurement.TextUnit
            Case Else
                Measurement.TextUnit = ""
        End Select

        Select Case Measurement.DecodeFlag
            ' NameLeft cells read ShortName = value unit, and the copy unit carries the short name
            ' in brackets for the clipboard.
            Case "NameLeft"

                ReturnString = MySMA.Measurements(Measurement.Code).ShortName & " " & ResLang.GetString("Res01_00_Equal") & " " & Measurement.TextValue & " " & Measurement.TextUnit
                Measurement.TextUnitCopy = Measurement.TextUnit & " (" & MySMA.Measurements(Measurement.Code).ShortName & ")"
            Case Else
                ReturnString = Measurement.TextValue & " " & Measurement.TextUnit
                Measurement.TextUnitCopy = Measurement.TextUnit
        End Select

        ' Chart points are refreshed even for hidden measurements and created on first use under
        ' ResKey; only non-General charts blank the values of connections not listed.
        If Page.Info.GraphicSupported And Measurement.Chart Then
            If Not Page.Info.GraphicStyle = "General" Then
                If InStr(Measurement.Connect, Connection) = 0 Then
                    ReturnString = ""
                    Measurement.TextValue = ""
                    Measurement.TextUnit = ""
                    Measurement.Text = ""
                End If
            End If
            If Not Page.Graphics.DataPoints.ContainsKey(Measurement.ResKey) Then Page.Graphics.DataPoints.Add(Measurement.ResKey, New objDataPoint)
            Page.Graphics.DataPoints(Measurement.ResKey).ParamCode = Measurement.Code
            Page.Graphics.DataPoints(Measurement.ResKey).Value = Measurement.TextValue
            Page.Graphics.DataPoints(Measurement.ResKey).ValueNoPrefix = Measurement.TextValueNoPrefix
            Page.Graphics.DataPoints(Measurement.ResKey).Unit = Measurement.TextUnit
            Page.Graphics.DataPoints(Measurement.ResKey).Label = MySMA.Measurements(Measurement.Code).ShortName
            Page.Graphics.DataPoints(Measurement.ResKey).ValueHex = Measurement.ValueHex
        End If

        ' Hidden measurements never reach the grid cell or Text.
        If Measurement.Hidden Then Exit Sub

        ' Measurements not listed for the active connection show an empty cell.
        If InStr(Measurement.Connect, Connection) = 0 Then
            ReturnString = ""
            Measurement.TextValue = ""
            Measurement.TextUnit = ""
            Measurement.Text = ""
        End If

        Grid.Rows(Row).Cells(Col).Value = ReturnString
        Measurement.Text = ReturnString
    End Sub

    ''' <summary>
    ''' Writes a static label cell built from language resources, settings or measurement names, and
    ''' clears its unit fields. Refresh calls it for every Address 0 measurement of every page, so
    ''' labels follow the settings read just before.
    ''' </summary>
    Private Sub DecodeMeasResources(ByVal Key As String, ByVal Measurement As objMeasurement, ByVal Page As objMeasPage, ByVal Grid As objMeasGrid)
        Dim Row As Short = Key \ Page.Info.Cols
        Dim Col As Short = Key Mod Page.Info.Cols

        Select Case Measurement.DecodeValue
            Case "Res"
                Measurement.TextValue = ResLang.GetString("Res60_MeasRes_" & Measurement.DecodeFlag)
                If Measurement.DecodeUnit = "$" Then Measurement.TextValue = Measurement.TextValue & " " & Trim(MeasSett.Proc100.Units.Items("Currency").Text)
            Case "ResLL"
                Measurement.TextValue = ResLang.GetString("Res60_MeasRes_L" & Measurement.DecodeFlag)
                ' In connections *2* and *4* phase labels become line-to-line pairs: flag 1 joins
                ' the L1 and L2 resources, and flag 3 wraps to L3 and L1.
                If Connection = "*2*" Or Connection = "*4*" Then
                    Dim sfaza As Byte = Measurement.DecodeFlag + 1
                    If sfaza > 3 Then sfaza = 1
                    Measurement.TextValue = Measurement.TextValue & " - " & ResLang.GetString("Res60_MeasRes_L" & sfaza)
                End If
            Case "ResLLQ"
                Measurement.TextValue = ResLang.GetString("Res60_MeasRes_" & Measurement.DecodeFlag)
                If ConnectionQ = 1 Then
                    ' Same wrap as ResLL, using only the last character of DecodeFlag and applied
                    ' when ConnectionQ is 1.
                    Dim sfaza As Byte = Right(Measurement.DecodeFlag, 1) + 1
                    If sfaza > 3 Then sfaza = 1
                    Measurement.TextValue = Measurement.TextValue & " - " & ResLang.GetString("Res60_MeasRes_L" & sfaza)
                End If
            Case "ResLLQ1"
                ' Label taken from the phase tables by ConnectionQ; a flag ending outside 1 to 3
                ' leaves TextValue unchanged.
                Select Case CByte(Right(Measurement.DecodeFlag, 1))
                    Case 1
                        Measurement.TextValue = PqPhase1S(ConnectionQ)
                    Case 2
                        Measurement.TextValue = PqPhase2(ConnectionQ)
                    Case 3
                        Measurement.TextValue = PqPhase3(ConnectionQ)
                End Select

            Case "Group"
                Measurement.TextValue = MySMA.MeasurGroups(Measurement.Group).Name
            Case "Koda"
                Measurement.TextValue = MySMA.Measurements(Measurement.Code).Name
            Case "Koda1"
                Measurement.TextValue = MySMA.Measurements(Measurement.Code).ShortName
            Case "SetTxt"
                If MeasSett.Settings.ContainsKey(Measurement.DecodeFlag) Then
                    Measurement.TextValue = MeasSett.Settings(Measurement.DecodeFlag).Text
                Else
                    Measurement.TextValue = ""
                End If
                If Measurement.DecodeUnit = "Hz" Then Measurement.TextValue = Measurement.TextValue & " " & ResLang.GetString("Res26_Unit_Hz")
            Case "SettAl"
                ' When the alarm setting is missing, TextValue keeps whatever it held.
                If MeasSett.Settings.ContainsKey("A_Alarm" & Measurement.DecodeFlag) Then
                    Measurement.TextValue = "" & Measurement.DecodeFlag & ": " & MeasSett.Settings("A_Alarm" & Measurement.DecodeFlag).Text
                End If

                If Page.Info.GraphicSupported Then
                    ' Chart point Sett_<flag> is created on first use and gets the setting text as
                    ' processed by IzlusciNiz with a bracket.
                    If Not Page.Graphics.DataPoints.ContainsKey("Sett_" & Measurement.DecodeFlag) Then Page.Graphics.DataPoints.Add("Sett_" & Measurement.DecodeFlag, New objDataPoint)
                    Page.Graphics.DataPoints("Sett_" & Measurement.DecodeFlag).Value = IzlusciNiz("[", (Measurement.TextValue))
                End If

            Case "Har-Txt"
                Measurement.TextValue = Measurement.DecodeFlag & ". " & MySMA.Measurements(Measurement.Code).Name
            Case "InOutName"
                If MeasSett.IO_Types.Items.ContainsKey(Measurement.DecodeFlag) Then
                    Measurement.TextValue = "[" & Measurement.DecodeFlag & "] " & ResLang.GetString("Res81_IO_" & MeasSett.IO_Types.Items(Measurement.DecodeFlag).Text)
                Else
                    Measurement.TextValue = "[" & Measurement.DecodeFlag & "] -"
                End If
            Case "InOutAB"
                Measurement.TextValue = ResLang.GetString("Res60_MeasRes_IO_AB") & " " & Measurement.DecodeFlag
            Case Else
                Measurement.TextValue = ""
        End Select

        ' Labels carry no unit, so both unit fields are emptied and the clipboard copy shows no
        ' stale unit.
        Measurement.Text = Measurement.TextValue
        Measurement.TextUnit = ""
        Measurement.TextUnitCopy = ""
        Grid.Rows(Row).Cells(Col).Value = Measurement.Text
    End Sub

    ''' <summary>
    ''' Clears and refills Pages from the measurement table for the current type; each row becomes
    ''' one cell keyed by the value in the column named after the device type.
    ''' </summary>
    Private Sub LoadMeasDatabase()
        Pages.Clear()

        ' Table name is Meas_ plus the device's TableMeas, with _n added for a nonzero Modbus
        ' table n, e.g. Meas_<TableMeas>_2.
        Dim TablaMeritev As String = "Meas_" & MySMA.Devices(TypeOM).TableMeas
        Dim KolonaTipOM As String = MySMA.Devices(TypeOM).Type
        If MeasSett.Settings.ContainsKey("K_Modbus_T") Then
            If MeasSett.Settings("K_Modbus_T").Reg(1).New_ValueDec > 0 Then TablaMeritev = TablaMeritev & "_" & MeasSett.Settings("K_Modbus_T").Reg(1).New_ValueDec
        End If

        Dim sConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        sConn.Open()
        ' Rows with no index for this device type are excluded; ordering by Pindex and index fixes
        ' the insertion order of pages and cells.
        Dim SQLselect As New OleDbCommand("SELECT * FROM " & TablaMeritev & " WHERE " & KolonaTipOM & "<>Null ORDER BY Pindex, " & KolonaTipOM, sConn)
        Dim Reader As OleDbDataReader = SQLselect.ExecuteReader()

        While Reader.Read()
            Dim PageName As String = Reader("Page")

            ' Rows with Pindex 0 or less are ignored; a page is created by its first row.
            If Reader("Pindex") > 0 Then
                If Not Pages.ContainsKey(PageName) Then Pages.Add(PageName, New objMeasPage(TypeOM, PageName, sConn))

                Dim Meritev As New objMeasurement

                Meritev.ColRowNo = Reader(KolonaTipOM)
                Meritev.Group = Reader("Group")
                Meritev.Code = Reader("Koda")
                Meritev.Address = Reader("Start")
                Meritev.NumOfReg = Reader("Len")
                Meritev.ReadIndex = Reader("Rindex")
                ' Appending empty text turns database nulls into empty strings.
                Meritev.DecodeValue = Reader("DecValue") & ""
                Meritev.DecodeUnit = Reader("DecUnit") & ""
                Meritev.DecodeFlag = Reader("DecFlag") & ""
                Meritev.Chart = Reader("Chart")
                Meritev.Hidden = Reader("Hidden")
                If MySMA.Measurements.ContainsKey(Meritev.Code) Then Meritev.ResKey = MySMA.Measurements(Meritev.Code).ResKey
                If Reader("FixExp") & "" <> "" Then
                    Meritev.FixExponent = Reader("FixExp") & ""
                Else
                    Meritev.FixExponent = 0
                End If
                Meritev.Color = Reader("Color")
                Meritev.Connect = Reader("Connect") & ""

                ' A duplicate cell key within a page makes Dictionary.Add throw.
                Pages(PageName).Measurements.Add(Reader(KolonaTipOM), Meritev)
                ' Every row, static ones included, registers its address range with the page's
                ' read list.
                Pages(PageName).ReadNiz.AddRegister(Meritev.Address, Meritev.NumOfReg, Meritev.ReadIndex)

                ' LastIndex ends as the index of the last visible row read for the page and sizes
                ' the grid.
                If Not Meritev.Hidden Then Pages(PageName).Info.LastIndex = Reader(KolonaTipOM)

                If Pages(PageName).Info.RecorderSupported Then
                    ' Only visible, addressed, coded, grouped, connection-bound, non-header rows
                    ' are recorded, and each such group is enabled in the recorder.
                    If Not Meritev.Hidden And Meritev.Address > 0 And Meritev.Code > 0 And Meritev.Group > 0 And Meritev.Connect <> "" And Not Meritev.Color Then
                        Meritev.SaveToFile = True
                        If Not Pages(PageName).FileRecorder.MeasGroups.ContainsKey(Meritev.Group) Then Pages(PageName).FileRecorder.MeasGroups.Add(Meritev.Group, True)
                    Else
                        Meritev.SaveToFile = False
                    End If
                End If

                ' CopyHar pages expand rows of groups 300 to 320 into all harmonics with address
                ' step 2; CopyHarB pages do so only for group 300 with step 1.
                If Pages(PageName).Info.Flag = "CopyHar" And Meritev.Group >= 300 And Meritev.Group <= 320 And Meritev.Code > 0 Then
                    CopyHarmonics(Meritev, Pages(PageName), Reader(MySMA.Devices(TypeOM).Type), 2)
                End If

                If Pages(PageName).Info.Flag = "CopyHarB" And Meritev.Group = 300 And Meritev.Code > 0 Then
                    CopyHarmonics(Meritev, Pages(PageName), Reader(KolonaTipOM), 1)
                End If
            End If
        End While

        Reader.Close()
        sConn.Close()

        ' Devices flagged AlarmCount_* need an Alarms page; without setting A_Alarm17, cells 54 to
        ' 107 are dropped and the cells at 108 and 110 move up to 54 and 56, shrinking the grid.
        If MySMA.Devices(TypeOM).Flag Like "AlarmCount_*" Then
            Dim PageName As String = "Alarms"
            Dim Remove As Boolean = Not MeasSett.Settings.ContainsKey("A_Alarm17")

            If Remove Then
                For i = 54 To 107
                    Pages(PageName).Measurements.Remove(i)
                Next

                Dim Al As objMeasurement = Pages(PageName).Measurements(108)
                Al.ColRowNo = 54
                Pages(PageName).Measurements.Remove(108)
                Pages(PageName).Measurements.Add(54, Al)

                Al = Pages(PageName).Measurements(110)
                Al.ColRowNo = 56
                Pages(PageName).Measurements.Remove(110)
                Pages(PageName).Measurements.Add(56, Al)

                Pages(PageName).Info.LastIndex = 56
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expands a template row holding harmonic 1 into HarmonicMax - 1 further cells. Each copy
    ''' moves Offset × i registers on, adds i to a numeric DecodeFlag and sits Offset + 1 rows below
    ''' the previous copy, e.g. 12 indexes down with Offset 2 on a 4-column page. ColRowNo is ByVal,
    ''' so the caller's index is untouched.
    ''' </summary>
    Private Sub CopyHarmonics(ByVal Measurement As objMeasurement, ByRef Page As objMeasPage, ByVal ColRowNo As Short, ByVal Offset As Byte)
        If Measurement.Address > 0 Then Measurement.ResKey = HarmonicKey(Measurement.Group, Measurement.DecodeValue, Measurement.DecodeFlag, 1)

        ' Recording of expanded harmonics follows the header Color flag, overriding what
        ' LoadMeasDatabase set.
        If Measurement.Color Then
            Measurement.SaveToFile = True
        Else
            Measurement.SaveToFile = False
        End If

        For i As Byte = 1 To MySMA.Devices(TypeOM).HarmonicMax - 1
            Dim M As New objMeasurement
            If Measurement.Address > 0 Then
                M.Address = Measurement.Address + Offset * i
            Else
                M.Address = 0
            End If
            If Measurement.DecodeFlag <> "" Then
                ' String plus number adds numerically, e.g. flag 10001 with i 4 gives 10005, group
                ' 1 harmonic 5.
                M.DecodeFlag = Measurement.DecodeFlag + i
            Else
                M.DecodeFlag = ""
            End If
            ColRowNo = ColRowNo + (Offset + 1) * Page.Info.Cols
            M.Group = Measurement.Group
            M.Code = Measurement.Code
            M.NumOfReg = Measurement.NumOfReg
            M.ReadIndex = Measurement.ReadIndex
            M.DecodeValue = Measurement.DecodeValue
            M.DecodeUnit = Measurement.DecodeUnit
            M.FixExponent = Measurement.FixExponent
            M.Color = Measurement.Color
            M.Connect = Measurement.Connect
            ' Only addressed copies get a key, numbered i + 1 since the template holds harmonic 1.
            If M.Address > 0 Then M.ResKey = HarmonicKey(M.Group, M.DecodeValue, M.DecodeFlag, i + 1)
            M.SaveToFile = Measurement.SaveToFile
            Page.Measurements.Add(ColRowNo, M)
            Page.ReadNiz.AddRegister(M.Address, M.NumOfReg, M.ReadIndex)
            Page.Info.LastIndex = ColRowNo
        Next
    End Sub

    ''' <summary>
    ''' Builds a chart key such as Upp2H5_% for group 310, a flag starting with 2, harmonic 5 and T1
    ''' or Har-Abs decoding; Har-Deg ends in _fi and groups other than 300, 310 and 320 get no
    ''' prefix.
    ''' </summary>
    Private Function HarmonicKey(ByVal Group As String, ByVal Decode As String, ByVal Flag As String, ByVal HarNo As Byte) As String
        HarmonicKey = ""

        Select Case Group
            Case 300
                HarmonicKey = "U"
            Case 310
                HarmonicKey = "Upp"
            Case 320
                HarmonicKey = "I"
        End Select

        HarmonicKey = HarmonicKey & Left(Flag, 1) & "H" & HarNo

        Select Case Decode
            Case "T1", "Har-Abs"
                HarmonicKey = HarmonicKey & "_%"
            Case "Har-Deg"
                HarmonicKey = HarmonicKey & "_fi"
        End Select
    End Function

    ''' <summary>
    ''' Returns 3 × MaxHar titles, three phases by harmonics 1 to MaxHar, each followed by the
    ''' separator, so the string ends with one; group 310 labels phases 12, 23, 31 instead of 1, 2,
    ''' 3. With group 300 and MaxHar 2 the titles run Voltage text plus 1-H1, 1-H2, 2-H1 and so on.
    ''' </summary>
    Private Function HarmonicRecorderHeader(ByVal Group As String, ByVal MaxHar As Byte) As String
        Dim UnitS As String = ""
        Dim Enotnice As String() = {1, 2, 3}
        HarmonicRecorderHeader = ""

        Select Case Group
            Case 300
                UnitS = ResLang.GetString("Res26_Voltage")
            Case 310
                UnitS = ResLang.GetString("Res26_Voltage")
                Enotnice = {12, 23, 31}
            Case 320
                UnitS = ResLang.GetString("Res26_Current")
        End Select

        For i = 0 To 2
            For har = 1 To MaxHar
                HarmonicRecorderHeader = HarmonicRecorderHeader & UnitS & Enotnice(i) & "-H" & har & ComaSeparator
            Next
        Next
    End Function

    Sub New()
    End Sub


End Class
