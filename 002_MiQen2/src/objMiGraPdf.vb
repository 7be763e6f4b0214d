' Builds a power-quality report as a MigraDocCore document from one objQualityReport and the
' shared MyAnalyzes and MySMA settings. The constructor adds the page section and works out the
' device name strings. The public Add* methods each append a title, table, header, footer or chart
' to the document's current last section. Every table row goes through TableAddRow, which applies
' shading, cell styles, column alignment and optional merging. AddReportTable fills the Groups
' dictionary as it writes the summary rows, so it must run before SortGroups and AddReportChart,
' which read Groups.
Imports DbHelper

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel.Shapes.Charts

Imports PdfSharpCore
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Drawing


Public Class objMiGraPdf

    ''' <summary>
    ''' Set once in the constructor. TableAddRow shades filled rows gray, or blue when the row's
    ''' first style is "W"; charts and the title border also use the blue.
    ''' </summary>
    Private FillColorBlue As Color, FillColorGray As Color

    Private Report As objQualityReport  'Quality report 
    Private TypeOM As String

    ''' <summary>
    ''' Keyed by parameter group name and filled only by AddReportTable. Each group collects the
    ''' objQParamsPdf entries of its parameters. SortGroups reorders it and AddReportChart draws one
    ''' column per entry.
    ''' </summary>
    Public Groups As New Dictionary(Of String, objQParamGroupPdf)
    ''' <summary>
    ''' DeviceNameFooter holds the full name used in the footer, and DeviceName a possibly shortened
    ''' form for the info table. Connect stays 0 unless the Q_Connect setting exists; it selects the
    ''' phase captions through PqPhase1, PqPhase2 and PqPhase3.
    ''' </summary>
    Private DeviceNameFooter As String, DeviceName As String, Connect As Byte = 0

#Region " New objMigraPdf"

    ''' <summary>
    ''' Stores the report and colours, derives the device names, then adds the first section with
    ''' its margins. Every later Add* call writes into MyDocument.LastSection, so this constructor
    ''' must run first.
    ''' </summary>
    Public Sub New(ByRef MyDocument As MigraDocCore.DocumentObjectModel.Document, MyReport As objQualityReport, MyFillColorBlue As Color, MyFillColorGray As Color)

        Dim MySection As MigraDocCore.DocumentObjectModel.Section

        Report = MyReport
        TypeOM = MyAnalyzes.TypeOM
        ' CByte throws an overflow exception if the stored value is outside 0 to 255.
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then Connect = CByte(MyAnalyzes.MemorySett.Settings.Item("Q_Connect").Reg(1).New_ValueDec)
        'Device name
        DeviceNameFooter = MySMA.Devices(TypeOM).Manufactor & " " & TypeOM

        If MySMA.Devices(TypeOM).ClassA <> "" Then
            DeviceNameFooter &= " " & "-" & " " & MySMA.Devices(TypeOM).ClassA
        End If

        DeviceName = DeviceNameFooter

        ' A name longer than 25 characters drops the manufacturer. For example, a 30-character
        ' "Manufacturer Type - Class" becomes "Type - Class". The shortened name is not cut any
        ' further, so it can still exceed 25 characters.
        If DeviceName.Length > 25 Then
            DeviceName = TypeOM

            If MySMA.Devices(TypeOM).ClassA <> "" Then
                DeviceName &= " " & "-" & " " & MySMA.Devices(TypeOM).ClassA
            End If

        End If

        'Define colors
        FillColorBlue = MyFillColorBlue
        FillColorGray = MyFillColorGray

        'Add section to document
        MySection = MyDocument.AddSection

        ' The top and left margins are 2 cm and the bottom and right are 1.5 cm; the header and
        ' footer sit 1 cm from the page edge.
        MySection.PageSetup.TopMargin = Unit.FromCentimeter(2)
        MySection.PageSetup.LeftMargin = Unit.FromCentimeter(2)
        MySection.PageSetup.BottomMargin = Unit.FromCentimeter(1.5)
        MySection.PageSetup.RightMargin = Unit.FromCentimeter(1.5)

        MySection.PageSetup.HeaderDistance = Unit.FromCentimeter(1)
        MySection.PageSetup.FooterDistance = Unit.FromCentimeter(1)

    End Sub

#End Region

#Region " AddReportTitle"

    ''' <summary>
    ''' Adds a centred paragraph in the document's "Title" style, boxed by a 2-point blue border set
    ''' 5 points off the text, with 20 points of space below it.
    ''' </summary>
    Public Sub AddReportTitle(ByRef MyDocument As MigraDocCore.DocumentObjectModel.Document, ByVal StandardName As String)

        Dim MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph, MySection As MigraDocCore.DocumentObjectModel.Section

        MySection = MyDocument.LastSection
        MyParagraph = MySection.AddParagraph(ResLang.GetString("Res87_ReportPQ") & " - " & StandardName, "Title")
        MyParagraph.Format.Alignment = ParagraphAlignment.Center

        MyParagraph.Format.Borders.Width = 2
        MyParagraph.Format.Borders.Color = FillColorBlue
        MyParagraph.Format.Borders.Distance = 5

        MyParagraph.Format.SpaceAfter = 20

    End Sub

#End Region

#Region " AddChapter"

    ''' <summary>
    ''' Appends Text as one paragraph in the "Chapter" style of the last section.
    ''' </summary>
    Public Sub AddChapter(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document, ByVal Text As String)

        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph

        MySection = MyDocument.LastSection
        MyParagraph = MySection.AddParagraph(Text, "Chapter")

    End Sub

#End Region

#Region " AddInfoPartTable"

    ''' <summary>
    ''' Builds a borderless-header table with two 8.85 cm columns (17.7 cm in all): report data on
    ''' the left, measuring-point data on the right. A blank paragraph with 10 points of space
    ''' follows it.
    ''' </summary>
    Public Sub AddInfoPartTable(ByRef MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim ControlsTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph
        Dim MySystem As String, MyFrequency As String, MyVoltage As String
        Dim MyFlickerCal As String, MyConnect As String

        ' Q_System, Q_Voltage and Q_Frequency are read without a ContainsKey check, so those
        ' settings must exist. A blank system text falls back to the first entry of the cbx_Qsyst
        ' combo list.
        MySystem = MyAnalyzes.MemorySett.Settings.Item("Q_System").Text
        If MySystem = "" Then
            MySystem = MySMA.ComboSettings.Item("cbx_Qsyst").Item(0).Text
        End If

        ' The volt unit is appended after the default is applied, so the unit always appears. The
        ' frequency unit is added only to its default "50" text.
        MyVoltage = MyAnalyzes.MemorySett.Settings.Item("Q_Voltage").Text
        If MyVoltage = "" Then
            MyVoltage = "230"
        End If
        MyVoltage &= " " & ResLang.GetString("Res26_Unit_V")

        MyFrequency = MyAnalyzes.MemorySett.Settings.Item("Q_Frequency").Text
        If MyFrequency = "" Then
            MyFrequency = "50 " & ResLang.GetString("Res26_Unit_Hz")
        End If

        ' Starts from the first combo entry and is replaced by the Q_Connect text whenever that
        ' setting exists, even if the text is blank.
        MyConnect = MySMA.ComboSettings.Item("cbx_QConnV").Item(0).Text
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_Connect") Then MyConnect = MyAnalyzes.MemorySett.Settings.Item("Q_Connect").Text

        ' Flicker calibration falls back to the first combo entry both when the setting is missing
        ' and when its text is blank.
        MyFlickerCal = MySMA.ComboSettings.Item("cbx_QFliCal").Item(0).Text
        If MyAnalyzes.MemorySett.Settings.ContainsKey("Q_FlickerCal") Then MyFlickerCal = MyAnalyzes.MemorySett.Settings.Item("Q_FlickerCal").Text
        If MyFlickerCal = "" Then MyFlickerCal = MySMA.ComboSettings.Item("cbx_QFliCal").Item(0).Text

        'Create table
        ControlsTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        ControlsTable.Borders.Width = 0.5

        ControlsTable.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(8.85)) 'Instrument || ...
        ControlsTable.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(8.85)) 'Measure poin || ...

        ' Fill is True and the first style is "W", so TableAddRow shades this header row blue.
        TableAddRow(ControlsTable, {ResLang.GetString("Res60_MeasRes_Report"), ResLang.GetString("Res87_MeasuringPoint")}, {"W", "W"}, True, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res85_MemoryReportNumber") & ": " & Report.ReportNumber, ResLang.GetString("Res87_DeviceType") & ": " & DeviceName}, {"", ""}, False, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res60_MeasRes_StartDate") & ": " & Report.StartDate, ResLang.GetString("Res20_Frm_About_04") & " " & MyAnalyzes.InfoPrint.SerNo}, {"", ""}, False, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res60_MeasRes_EndDate") & ": " & Report.EndDate, ResLang.GetString("Res13_frmDevices_Location") & ": " & MyAnalyzes.InfoPrint.Location}, {"", ""}, False, False) ' Merge == False
        ' Only the compliance cell takes the report's StylePdf, so its style can reflect the
        ' compliance result; every other cell uses the default style.
        TableAddRow(ControlsTable, {ResLang.GetString("Res60_MeasRes_Compliance") & ": " & Report.ComplianceText, ResLang.GetString("Res13_frmDevices_Description") & ": " & MyAnalyzes.InfoPrint.Description}, {Report.StylePdf, ""}, False, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res60_MeasRes_Status") & ": " & Report.Status, ResLang.GetString("Res87_System") & ": " & MySystem}, {"", ""}, False, False) ' Merge == False
        ' Report.Duration is multiplied by ten before MinutesToTime formats it. For example, 144
        ' becomes 1440.
        TableAddRow(ControlsTable, {ResLang.GetString("Res85_MonitoringTime") & " " & MinutesToTime(Report.Duration * 10), ResLang.GetString("Res80_Connect") & ": " & MyConnect}, {"", ""}, False, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res87_Evaluation") & ": " & Report.DevEvaluationText, ResLang.GetString("Res87_Voltage") & ": " & MyVoltage}, {"", ""}, False, False) ' Merge == False
        TableAddRow(ControlsTable, {ResLang.GetString("Res87_FlickerCal") & ": " & MyFlickerCal, ResLang.GetString("Res87_Frequency") & ": " & MyFrequency}, {"", ""}, False, False) ' Merge == False

        MyDocument.LastSection.Add(ControlsTable)
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")
        MyParagraph.Format.SpaceAfter = 10

    End Sub

#End Region

#Region " AddReportTable"

    ''' <summary>
    ''' Writes one summary row per report parameter and, in the same loop, registers each parameter
    ''' in Groups under its group name. Columns: 4.8 cm parameter, 2.2 cm compliance, then phase
    ''' columns sharing 10.7 cm, for 17.7 cm in total.
    ''' </summary>
    Public Sub AddReportTable(ByRef MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyCol As MigraDocCore.DocumentObjectModel.Tables.Column
        Dim CellText As String(), Style As String(), _MaxPhases As Byte, _ColSize As Single, _MinPhase As Byte, _Pos As Byte()
        Dim MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph

        'Create table
        MyTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        MyTable.Borders.Width = 0.5

        'Add 2 columns
        MyCol = MyTable.AddColumn(Unit.FromCentimeter(4.8))
        MyCol = MyTable.AddColumn(Unit.FromCentimeter(2.2))
        MyCol.Format.Alignment = ParagraphAlignment.Center

        ' Style 2 gets four phase columns of 2.675 cm; any other style gets three of about 3.57
        ' cm.
        _MaxPhases = 3
        _ColSize = 10.7 / 3
        If Report.QualityReportStyle = 2 Then
            _MaxPhases = 4
            _ColSize = 10.7 / 4
        End If

        'Add MeasuredP
        For _Number As Byte = 1 To _MaxPhases
            MyCol = MyTable.AddColumn(Unit.FromCentimeter(_ColSize))
            MyCol.Format.Alignment = ParagraphAlignment.Center
        Next

        'Save parameters to array in table
        TableAddRow(MyTable, {ResLang.GetString("Res60_MeasRes_Param"), ResLang.GetString("Res60_MeasRes_Comp"), PqPhase1S(Connect), PqPhase2(Connect), _
                              PqPhase3(Connect), ResLang.GetString("Res86_MultiPhase")}, {"W", "W", "W", "W", "W", "W"}, True, False) ' Merge == False

        ' Style 1 skips phase 0, so the multi-phase value is never read.
        _MinPhase = 0
        If Report.QualityReportStyle = 1 Then _MinPhase = 1

        ' Each array is sized once and overwritten row by row. Slots the loop does not reach in a
        ' row stay Nothing, and TableAddRow writes those as empty text.
        ReDim CellText(5), Style(5), _Pos(3)

        ' _Pos maps phases 1 to 3 onto columns 2 to 4 and phase 0 onto column 5. Column 5 exists
        ' only in style 2; in style 0 the phase 0 text goes to index 5 and TableAddRow discards
        ' it.
        _Pos(0) = 5
        _Pos(1) = 2
        _Pos(2) = 3
        _Pos(3) = 4

        For Each _DictHeader As KeyValuePair(Of Byte, objQParam) In Report.Params

            CellText(0) = _DictHeader.Value.Text
            Style(0) = _DictHeader.Value.StylePdf

            CellText(1) = _DictHeader.Value.ComplianceText
            Style(1) = _DictHeader.Value.StylePdf

            For _Phase As Byte = _MinPhase To 3

                ' A missing phase 0 is left blank, while a missing phase 1 to 3 shows "-"; both
                ' get the default style.
                If _DictHeader.Value.Phases.ContainsKey(_Phase) Then

                    Dim _TextVal As String = _DictHeader.Value.Phases(_Phase).Text

                    ' In style 2 the four phase columns are only 10.7 / 4 ≈ 2.68 cm wide.
                    ' Spaces go first, and digit group separators only if the text is still too
                    ' long. Example: "12.34 / 56.78 V" (15 chars) becomes "12.34/56.78V" (12
                    ' chars); decimal points always stay.
                    If Report.QualityReportStyle = 2 And _TextVal.Length > 12 Then
                        _TextVal = _TextVal.Replace(" ", "")
                    End If

                    If Report.QualityReportStyle = 2 And _TextVal.Length > 12 Then
                        _TextVal = _TextVal.Replace(Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator, "")
                    End If

                    CellText(_Pos(_Phase)) = _TextVal
                    Style(_Pos(_Phase)) = _DictHeader.Value.Phases(_Phase).StylePdf
                Else
                    If _Phase = 0 Then
                        CellText(_Pos(_Phase)) = ""
                    Else
                        CellText(_Pos(_Phase)) = "-"
                    End If

                    Style(_Pos(_Phase)) = ""
                End If

            Next


            ' Fill is False, so the row keeps the table's default background.
            TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False

            ' Groups are created on the first parameter that names them, so their order follows
            ' the enumeration order of Report.Params until SortGroups runs.
            If Groups.ContainsKey(_DictHeader.Value.Group) = True Then
                Groups(_DictHeader.Value.Group).Params.Add(_DictHeader.Key, New objQParamsPdf(_DictHeader.Key, _DictHeader.Value.Group, _
                                _DictHeader.Value.P300, _DictHeader.Value.Bipolar, _DictHeader.Value.ShowPercent, _DictHeader.Value.UnitKey, Connect))
            Else
                Groups.Add(_DictHeader.Value.Group, New objQParamGroupPdf(_DictHeader.Value.Group))
                Groups(_DictHeader.Value.Group).Params.Add(_DictHeader.Key, New objQParamsPdf(_DictHeader.Key, _DictHeader.Value.Group, _
                                _DictHeader.Value.P300, _DictHeader.Value.Bipolar, _DictHeader.Value.ShowPercent, _DictHeader.Value.UnitKey, Connect))
            End If

        Next

        ' Add the table to the document
        MyDocument.LastSection.Add(MyTable)
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")
        MyParagraph.Format.SpaceAfter = 10

    End Sub

#End Region

#Region " AddParamTable"

    ''' <summary>
    ''' Builds the detail table for one parameter: three merged header rows for the title, limit and
    ''' required quality, then rows for compliance, measured value, and optionally min, max and
    ''' duration. It needs Param.Key present in Report.Params and in
    ''' xb_Deklaracije.MyAnalyzes.QualityParams.
    ''' </summary>
    Public Sub AddParamTable(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document, ByVal Param As objQParamsPdf)

        Dim MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyCol As MigraDocCore.DocumentObjectModel.Tables.Column
        Dim CellText As String(), Style As String(), _MaxPhases As Byte, _MinPhase As Byte, _Pos As Byte()
        Dim MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph, MySection As MigraDocCore.DocumentObjectModel.Section
        Dim _CellText As String

        MySection = MyDocument.LastSection

        'Create table
        MyTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        MyTable.Borders.Width = 0.5

        'Add first column
        MyCol = MyTable.AddColumn(Unit.FromCentimeter(4.8))

        _MaxPhases = 3
        ' A fourth 3.2 cm phase column is added only in style 2 for parameters whose Percent flag
        ' is False. The table is then 4.8 + 4 × 3.2 = 17.6 cm wide instead of 14.4 cm.
        If Report.QualityReportStyle = 2 And xb_Deklaracije.MyAnalyzes.QualityParams(Param.Key).Percent = False Then
            _MaxPhases = 4
        End If

        'Add MeasuredP
        For _Number As Integer = 1 To _MaxPhases
            MyCol = MyTable.AddColumn(Unit.FromCentimeter(3.2))
            MyCol.Format.Alignment = ParagraphAlignment.Center
        Next

        'Save parameters to array in table
        TableAddRow(MyTable, {Report.Params(Param.Key).Text, ResLang.GetString("Res60_MeasRes_Value"), ResLang.GetString("Res60_MeasRes_Remark")}, {"W", "W", "W"}, True, True) ' Merge == True

        _CellText = ""
        ' IsDefaultSetting 1 marks a custom limit on the limit row, and 2 marks a custom setting
        ' on the quality row.
        If Report.Params(Param.Key).IsDefaultSetting = 1 Then
            _CellText = ResLang.GetString("Res87_CustomLimit")
        End If

        TableAddRow(MyTable, {Param.TextLimit, Report.Params(Param.Key).Limit, _CellText}, {"", "", ""}, False, True) ' Merge == True

        _CellText = ""
        If Report.Params(Param.Key).IsDefaultSetting = 2 Then
            _CellText = ResLang.GetString("Res87_CustomSetting")
        End If

        TableAddRow(MyTable, {Param.TextQuality, Report.Params(Param.Key).RequiredQuality, _CellText}, {"", "", ""}, False, True) ' Merge == True

        ' Fill is True but the first style is empty, not "W", so this row is shaded gray. Any
        ' texts beyond the column count are dropped.
        TableAddRow(MyTable, Param.TextHeader, {"", "", "", "", ""}, True, False) ' Merge == False

        _MinPhase = 0
        If Report.QualityReportStyle = 1 Then _MinPhase = 1

        ' The phase columns start at 1 here because there is no compliance column. Phase 0 maps to
        ' index 4, which exists only in the four-phase layout.
        ReDim CellText(4), Style(4), _Pos(3)

        _Pos(0) = 4
        _Pos(1) = 1
        _Pos(2) = 2
        _Pos(3) = 3

        CellText(0) = ResLang.GetString("Res60_MeasRes_Compliance")

        ' Missing phases are left Nothing and render empty, unlike the "-" that AddReportTable
        ' writes.
        For _Phase As Byte = _MinPhase To 3
            If Report.Params(Param.Key).Phases.ContainsKey(_Phase) Then
                CellText(_Pos(_Phase)) = Report.Params(Param.Key).Phases(_Phase).ComplianceText
                Style(_Pos(_Phase)) = Report.Params(Param.Key).Phases(_Phase).StylePdf
            End If
        Next

        TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False

        ' Re-dimensioning clears both arrays so that compliance texts and styles do not carry over
        ' into the measured-value row.
        ReDim CellText(4), Style(4)

        CellText(0) = Param.TextMeasured

        For _Phase As Byte = _MinPhase To 3
            If Report.Params(Param.Key).Phases.ContainsKey(_Phase) Then
                CellText(_Pos(_Phase)) = Report.Params(Param.Key).Phases(_Phase).Text
                Style(_Pos(_Phase)) = Report.Params(Param.Key).Phases(_Phase).StylePdf
            End If
        Next

        TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False

        ' The min row appears for bipolar parameters or when ShowPercent is "Min". Its styles are
        ' left empty, so it is never coloured by compliance.
        If Param.Bipolar = True Or Param.ShowPercent = "Min" Then

            ReDim CellText(4), Style(4)

            CellText(0) = Param.TextMin

            Dim _MinMax As Object

            For _Phase As Byte = _MinPhase To 3
                If Report.Params(Param.Key).Phases.ContainsKey(_Phase) Then
                    ' GetMinMax(1) returns a late-bound object indexed directly by phase number,
                    ' not by column. The same call repeats for each phase.
                    _MinMax = Report.Params(Param.Key).CounterMinMaxDur.GetMinMax(1)
                    CellText(_Pos(_Phase)) = _MinMax(_Phase)
                End If
            Next

            TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False
        End If


        ' The max row appears for bipolar parameters or when ShowPercent is "Max" or "Avg"; it
        ' uses GetMinMax(2).
        If Param.Bipolar = True Or Param.ShowPercent = "Max" Or Param.ShowPercent = "Avg" Then

            ReDim CellText(4), Style(4)

            CellText(0) = Param.TextMax

            Dim _MinMax As Object

            For _Phase As Byte = _MinPhase To 3
                If Report.Params(Param.Key).Phases.ContainsKey(_Phase) Then
                    _MinMax = Report.Params(Param.Key).CounterMinMaxDur.GetMinMax(2)
                    CellText(_Pos(_Phase)) = _MinMax(_Phase)
                End If
            Next

            TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False
        End If

        ' The longest-duration row is added only for parameters whose Percent flag is False.
        If Param.Percent = False Then

            ReDim CellText(4), Style(4)

            CellText(0) = ResLang.GetString("Res87_MaxDuration")

            Dim _Duration As Object

            For _Phase As Byte = _MinPhase To 3
                If Report.Params(Param.Key).Phases.ContainsKey(_Phase) Then
                    _Duration = Report.Params(Param.Key).CounterMinMaxDur.GetDuration()
                    CellText(_Pos(_Phase)) = _Duration(_Phase)
                End If
            Next

            TableAddRow(MyTable, CellText, Style, False, False) ' Fill == False ' Merge == False
        End If

        ' Add the table to the document
        MyDocument.LastSection.Add(MyTable)
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")

    End Sub

#End Region

#Region " AddStatisticsDips"

    ''' <summary>
    ''' Writes a table of dip event counts: a 3.8 cm label column plus six 2.3 cm count columns
    ''' (17.6 cm in all). The cells come from Report.Pdf.Dips rows 0 to 4 and columns 0 to 5.
    ''' </summary>
    Public Sub AddStatisticsDips(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyCol As MigraDocCore.DocumentObjectModel.Tables.Column
        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph, HeadrText As String

        MySection = MyDocument.LastSection

        'Create table
        MyTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        MyTable.Borders.Width = 0.5

        'Add 7 columns
        MyCol = MyTable.AddColumn(Unit.FromCentimeter(3.8))
        For r As Integer = 1 To 6
            MyCol = MyTable.AddColumn(Unit.FromCentimeter(2.3))
            MyCol.Format.Alignment = ParagraphAlignment.Center
        Next

        'Save parameters to array in table
        HeadrText = ResLang.GetString("Res87_MultiPhEvents")
        ' Style 2 uses a different multi-phase header caption; the week suffix is added in both
        ' cases.
        If Report.QualityReportStyle = 2 Then
            HeadrText = ResLang.GetString("Res86_EventsMultiPhase")
        End If
        HeadrText &= " (" & ResLang.GetString("Res87_Week") & ")"

        ' Spaces are removed from the column captions so they fit the narrow 2.3 cm columns.
        TableAddRow(MyTable, {HeadrText, ResLang.GetString("Res86_Stat_D1").Replace(" ", ""), _
                                         ResLang.GetString("Res86_Stat_D2").Replace(" ", ""), _
                                         ResLang.GetString("Res86_Stat_D3").Replace(" ", ""), _
                                         ResLang.GetString("Res86_Stat_D4").Replace(" ", ""), _
                                         ResLang.GetString("Res86_Stat_D5").Replace(" ", ""), ResLang.GetString("Res80_Other")} _
                                    , {"W", "W", "W", "W", "W", "W", "W"}, True, False) ' Merge == False


        ' In VB, + binds tighter than &, so row 0 reads key "Res86_Stat_DR1" and row 4 reads
        ' "Res86_Stat_DR5".
        For _Row As Byte = 0 To 4
            TableAddRow(MyTable, {ResLang.GetString("Res86_Stat_DR" & _Row + 1), Report.Pdf.Dips(_Row, 0), Report.Pdf.Dips(_Row, 1), _
                                 Report.Pdf.Dips(_Row, 2), Report.Pdf.Dips(_Row, 3), Report.Pdf.Dips(_Row, 4), Report.Pdf.Dips(_Row, 5)} _
                                    , {"", "", "", "", "", "", ""}, False, False) ' Fill == False ' Merge == False
        Next


        MyDocument.LastSection.Add(MyTable)
        ' MySection and LastSection are the same section here, because no section is added in
        ' between.
        MyParagraph = MySection.AddParagraph("", "Normal")

    End Sub

#End Region

#Region " AddStatisticsSwells"

    ''' <summary>
    ''' Writes the swell table: a 4.8 cm label column plus four 3.2 cm columns. It has two data rows
    ''' taken from Report.Pdf.Swells rows 0 and 1, columns 0 to 3.
    ''' </summary>
    Public Sub AddStatisticsSwells(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyCol As MigraDocCore.DocumentObjectModel.Tables.Column
        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph, HeadrText As String

        MySection = MyDocument.LastSection

        'Create table
        MyTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        MyTable.Borders.Width = 0.5

        'Add 5 columns
        MyCol = MyTable.AddColumn(Unit.FromCentimeter(4.8))
        For r As Byte = 1 To 4
            MyCol = MyTable.AddColumn(Unit.FromCentimeter(3.2))
            MyCol.Format.Alignment = ParagraphAlignment.Center
        Next

        'Save parameters to array in table
        HeadrText = ResLang.GetString("Res87_MultiPhEvents")

        If Report.QualityReportStyle = 2 Then
            HeadrText = ResLang.GetString("Res86_EventsMultiPhase")
        End If
        HeadrText &= " (" & ResLang.GetString("Res87_Week") & ")"

        TableAddRow(MyTable, {HeadrText, ResLang.GetString("Res86_Stat_S1").Replace(" ", ""), ResLang.GetString("Res86_Stat_S2").Replace(" ", ""), _
                                         ResLang.GetString("Res86_Stat_S3").Replace(" ", ""), ResLang.GetString("Res80_Other")} _
                                    , {"W", "W", "W", "W", "W"}, True, False) ' Merge == False

        TableAddRow(MyTable, {ResLang.GetString("Res86_Stat_SR1"), Report.Pdf.Swells(0, 0), Report.Pdf.Swells(0, 1), Report.Pdf.Swells(0, 2), Report.Pdf.Swells(0, 3)} _
                                    , {"", "", "", "", ""}, False, False) ' Fill == False ' Merge == False

        TableAddRow(MyTable, {ResLang.GetString("Res86_Stat_SR2"), Report.Pdf.Swells(1, 0), Report.Pdf.Swells(1, 1), Report.Pdf.Swells(1, 2), Report.Pdf.Swells(1, 3)} _
                                    , {"", "", "", "", ""}, False, False) ' Fill == False ' Merge == False

        MyDocument.LastSection.Add(MyTable)
        MyParagraph = MySection.AddParagraph("", "Normal")

    End Sub

#End Region

#Region " AddStatisticsHarmonics"

    ''' <summary>
    ''' Writes the harmonic table with a two-row header. Harmonic and limit span both header rows,
    ''' and the time-out caption spans the three phase columns above the phase captions. One row
    ''' follows for each harmonic from 2 to 25.
    ''' </summary>
    Public Sub AddStatisticsHarmonics(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, MyCol As MigraDocCore.DocumentObjectModel.Tables.Column
        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph

        MySection = MyDocument.LastSection

        'Create table
        MyTable = New MigraDocCore.DocumentObjectModel.Tables.Table()

        MyTable.Borders.Width = 0.5

        MyCol = MyTable.AddColumn(Unit.FromCentimeter(4.8))
        'Add 4 columns
        For r As Integer = 1 To 4
            MyCol = MyTable.AddColumn(Unit.FromCentimeter(3.2))
            MyCol.Format.Alignment = ParagraphAlignment.Center
        Next

        'Save parameters to array in table
        TableAddRow(MyTable, {ResLang.GetString("Res86_Harmonic"), ResLang.GetString("Res85_Limit"), _
                              ResLang.GetString("Res87_TimeOut"), "", ""} _
                                , {"W", "W", "W", "W", "W"}, True, True) ' Merge == True

        ' The first two cells stay empty because the merged cells from the row above cover them.
        TableAddRow(MyTable, {"", "", PqPhase1(Connect), PqPhase2(Connect), _
                              PqPhase3(Connect)} _
                                , {"W", "W", "W", "W", "W"}, True, False) ' Merge == False

        ' TableAddRow has set cell 2 to left alignment for the merge, so it is centred again here.
        ' MergeDown 1 stretches the first two header cells over the phase caption row.
        MyTable.Rows(0).Cells(0).MergeDown = 1
        MyTable.Rows(0).Cells(1).MergeDown = 1
        MyTable.Rows(0).Cells(2).Format.Alignment = ParagraphAlignment.Center

        ' The loop writes 24 rows. Each phase value is Report.Pdf.Harmonics(Index, phase - 1)
        ' followed by the percent unit, and the limit comes from GetHarmonicLimit.
        For Index As Byte = 2 To 25

            TableAddRow(MyTable, {ResLang.GetString("Res86_Harmonic") & " " & Index, GetHarmonicLimit(Index), _
                                 Report.Pdf.Harmonics(Index, 0) & " " & ResLang.GetString("Res26_Unit_Proc"), _
                                 Report.Pdf.Harmonics(Index, 1) & " " & ResLang.GetString("Res26_Unit_Proc"), _
                                 Report.Pdf.Harmonics(Index, 2) & " " & ResLang.GetString("Res26_Unit_Proc")} _
                                    , {"", "", "", "", ""}, False, False) ' Fill == False ' Merge == False


        Next

        MyDocument.LastSection.Add(MyTable)
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")

    End Sub

#End Region

#Region " TableAddRow"

    ''' <summary>
    ''' Appends one row and writes CellText into it. Texts at or past the column count are ignored.
    ''' Style needs an entry for every written column, or indexing throws. Arrays are references, so
    ''' replacing Nothing with "" also changes the caller's array. When Fill is set, the row is
    ''' gray, or blue if Style(0) is "W". MergeCells needs at least three columns and merges cell 2
    ''' across the rest.
    ''' </summary>
    Private Sub TableAddRow(ByRef MyTable As MigraDocCore.DocumentObjectModel.Tables.Table, ByVal CellText As String(), ByVal Style As String(), ByVal Fill As Boolean, ByVal MergeCells As Boolean)

        Dim MyRow As MigraDocCore.DocumentObjectModel.Tables.Row, MyCell As MigraDocCore.DocumentObjectModel.Tables.Cell

        'Add new row
        MyRow = MyTable.AddRow()
        MyRow.VerticalAlignment = VerticalAlignment.Center

        'Fill row
        If Fill = True Then
            MyRow.Shading.Color = FillColorGray
            If Style(0) = "W" Then MyRow.Shading.Color = FillColorBlue
        End If

        'Save parameters to array in table
        For Col As Byte = 0 To UBound(CellText)
            If Col < MyTable.Columns.Count Then

                MyCell = MyRow.Cells(Col)

                If IsNothing(CellText(Col)) = True Then CellText(Col) = ""
                MyCell.AddParagraph(CellText(Col))
                MyCell.Style = Style(Col)
                ' Each cell copies its column's alignment, so the centred phase columns stay
                ' centred in every row.
                MyCell.Format.Alignment = MyTable.Columns(Col).Format.Alignment
            End If

        Next

        If MergeCells = True Then
            MyRow.Cells(2).MergeRight = MyTable.Columns.Count - 3
            MyRow.Cells(2).Format.Alignment = ParagraphAlignment.Left
        End If

        MyRow.Format.SpaceAfter = 1
        MyRow.Format.SpaceBefore = 1

    End Sub

#End Region

#Region " New page"

    ''' <summary>
    ''' Starts a new section, which begins on a new page. Later Add* calls write into it because
    ''' they all target LastSection.
    ''' </summary>
    Public Sub NewPage(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)
        MyDocument.AddSection()
    End Sub

#End Region

#Region " AddHeader"

    ''' <summary>
    ''' Adds the report number and the location, right-aligned, to the primary header of the last
    ''' section. The even-page header gets its own copy of the location paragraph only.
    ''' </summary>
    Public Sub AddHeader(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph

        MySection = MyDocument.LastSection

        MyParagraph = New MigraDocCore.DocumentObjectModel.Paragraph()
        MyParagraph.AddText(ResLang.GetString("Res60_MeasRes_Report") & ": " & Report.ReportNumber)
        MyParagraph.Format.Alignment = ParagraphAlignment.Right
        MySection.Headers.Primary.Add(MyParagraph)

        MyParagraph = New MigraDocCore.DocumentObjectModel.Paragraph()
        MyParagraph.AddText(ResLang.GetString("Res13_frmDevices_Location") & ": " & MyAnalyzes.InfoPrint.Location)

        MyParagraph.Format.Alignment = ParagraphAlignment.Right
        MySection.Headers.Primary.Add(MyParagraph)
        MySection.Headers.EvenPage.Add(MyParagraph.Clone())

    End Sub

#End Region

#Region " AddFooter"

    ''' <summary>
    ''' The primary footer holds the device name and serial number on one line, then a right-aligned
    ''' "page / total pages" line built from MigraDoc fields. The even-page footer gets only a copy
    ''' of the page-number line.
    ''' </summary>
    Public Sub AddFooter(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim MySection As MigraDocCore.DocumentObjectModel.Section, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph

        MySection = MyDocument.LastSection
        MyParagraph = New MigraDocCore.DocumentObjectModel.Paragraph()
        MyParagraph.AddText(ResLang.GetString("Res87_PoweredBy") & " " & DeviceNameFooter & ", " & ResLang.GetString("Res20_Frm_About_04") & " " & MyAnalyzes.InfoPrint.SerNo)
        MySection.Footers.Primary.Add(MyParagraph)

        MyParagraph = New MigraDocCore.DocumentObjectModel.Paragraph()
        MyParagraph.AddPageField()
        MyParagraph.AddText(" / ")
        MyParagraph.AddNumPagesField()
        MyParagraph.Format.Alignment = ParagraphAlignment.Right
        MySection.Footers.Primary.Add(MyParagraph)
        MySection.Footers.EvenPage.Add(MyParagraph.Clone())

    End Sub

#End Region

#Region " AddReportChart"

    ''' <summary>
    ''' Draws one stacked column per group from GetP300. Values above 100 go into the red series and
    ''' the rest into the green one, so each column has a single colour. For example, 85 draws green
    ''' and 140 draws red. The arrays follow the current Groups order, so SortGroups should run
    ''' first; an empty Groups gives empty arrays.
    ''' </summary>
    Public Sub AddReportChart(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document)

        Dim ValuesBlue(Groups.Count - 1) As Double, ValuesRed(Groups.Count - 1) As Double, MyGroupText(Groups.Count - 1) As String
        Dim MyChart As Chart, MySeries As Series, ChartLabels As XSeries, Index As Byte, _Val As Single

        Index = 0

        ' Index is a Byte, so more than 256 groups would overflow it.
        For Each _Group As KeyValuePair(Of String, objQParamGroupPdf) In Groups

            MyGroupText(Index) = _Group.Value.ShortText

            _Val = _Group.Value.GetP300

            If _Val > 100 Then
                ValuesRed(Index) = _Val
            Else
                ValuesBlue(Index) = _Val
            End If

            Index += 1
        Next

        MyChart = New Chart(ChartType.ColumnStacked2D)

        MyChart.Left = -12
        MyChart.Width = Unit.FromCentimeter(18)
        MyChart.Height = Unit.FromCentimeter(8)
        MyChart.PlotArea.FillFormat.Color = Colors.White
        MyChart.PlotArea.LineFormat.Width = 0.5

        MySeries = MyChart.SeriesCollection.AddSeries()
        MySeries.ChartType = ChartType.ColumnStacked2D
        MySeries.FillFormat.Color = Colors.LimeGreen

        'Collect values
        MySeries.Add(ValuesBlue)

        MySeries.HasDataLabel = False

        MySeries = MyChart.SeriesCollection.AddSeries()
        MySeries.ChartType = ChartType.ColumnStacked2D
        MySeries.FillFormat.Color = Colors.Red

        'Collect values
        MySeries.Add(ValuesRed)

        MySeries.HasDataLabel = False

        'Add names
        ChartLabels = MyChart.XValues.AddXSeries()
        ChartLabels.Add(MyGroupText)

        ' The Y axis is fixed from the default minimum to 300 with hidden labels. Major gridlines
        ' every 200 take the white plot colour, so the minor lines every 100 mark the 100 and 300
        ' levels.
        MyChart.YAxis.MajorTick = 200
        MyChart.YAxis.MinorTick = 100

        MyChart.YAxis.TickLabels.Format = "0"
        MyChart.YAxis.TickLabels.Style = "Hidden"
        MyChart.YAxis.MajorTickMark = TickMarkType.None
        MyChart.YAxis.MinorTickMark = TickMarkType.None

        MyChart.YAxis.HasMajorGridlines = True
        MyChart.YAxis.HasMinorGridlines = True

        MyChart.YAxis.MajorGridlines.LineFormat.Width = 2
        MyChart.YAxis.MinorGridlines.LineFormat.Width = 2

        MyChart.YAxis.MajorGridlines.LineFormat.Color = MyChart.PlotArea.FillFormat.Color

        MyChart.YAxis.MaximumScale = 300
        MyChart.XAxis.MajorTickMark = TickMarkType.Outside

        MyChart.XAxis.TickLabels.Style = "ChartLabelX"

        MyDocument.LastSection.Add(MyChart)

    End Sub

#End Region

#Region " AddHarmonicChart"

    ''' <summary>
    ''' Draws a column chart of harmonics 2 to 25 for one phase. Phase must be 1 to 3, because it
    ''' picks the caption key "Res60_MeasRes_L" &amp; Phase and reads Harmonics column Phase - 1.
    ''' </summary>
    Public Sub AddHarmonicChart(ByVal MyDocument As MigraDocCore.DocumentObjectModel.Document, ByVal Phase As Byte)

        Dim MySection As MigraDocCore.DocumentObjectModel.Section = MyDocument.LastSection

        Dim MyChart As Chart, MySeries As Series, ChartLabels As XSeries, MyParagraph As MigraDocCore.DocumentObjectModel.Paragraph, ChartValues As Double(), ChartHeaders As String()

        MyParagraph = MySection.AddParagraph(ResLang.GetString("Res88_Group_Har") & " " & ResLang.GetString("Res60_MeasRes_L" & Phase) & " - " & ResLang.GetString("Res87_TimeOut"), "Chapter")
        MyParagraph.Format.Alignment = ParagraphAlignment.Center

        MyChart = New Chart(ChartType.Column2D)

        MyChart.Left = -12
        MyChart.Width = Unit.FromCentimeter(18)
        MyChart.Height = Unit.FromCentimeter(6.7)
        MyChart.PlotArea.FillFormat.Color = Colors.White
        MyChart.PlotArea.LineFormat.Width = 0.5

        MySeries = MyChart.SeriesCollection.AddSeries()
        MySeries.ChartType = ChartType.Column2D
        MySeries.FillFormat.Color = FillColorBlue
        MySeries.HasDataLabel = False

        ChartLabels = MyChart.XValues.AddXSeries()

        ' The 24 slots hold harmonics 2 to 25 at indexes 0 to 23. Harmonic number 7, for example,
        ' lands in slot 5, and its label is the implicit string "7".
        ReDim ChartValues(23), ChartHeaders(23)

        'Collect values
        For Index As Integer = 2 To 25
            ChartValues(Index - 2) = Report.Pdf.Harmonics(Index, Phase - 1)
            ChartHeaders(Index - 2) = Index
        Next

        MySeries.Add(ChartValues)
        ChartLabels.Add(ChartHeaders)

        MyChart.YAxis.Title.Caption = ResLang.GetString("Res26_Unit_Proc") & "  "
        MyChart.YAxis.Title.VerticalAlignment = VerticalAlignment.Center

        MyChart.YAxis.HasMajorGridlines = True
        MyChart.YAxis.TickLabels.Format = "#0.00"
        MyChart.XAxis.MajorTickMark = TickMarkType.Outside

        MyChart.XAxis.TickLabels.Style = "ChartLabelX"

        MyDocument.LastSection.Add(MyChart)

        ' Two empty paragraphs leave space below the chart before the next content.
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")
        MyParagraph = MyDocument.LastSection.AddParagraph("", "Normal")

    End Sub

#End Region

#Region " SortGroups"

    ''' <summary>
    ''' Rebuilds Groups in a fixed display order, so the report chart lists groups from frequency
    ''' through harmonics. Any group whose key is not in Order is dropped from Groups.
    ''' </summary>
    Public Sub SortGroups()

        Dim NewGroups As New Dictionary(Of String, objQParamGroupPdf), Order As String()

        Order = {"Freq", "Volt", "Unbal", "RVC", "Flick", "Dip", "Swell", "Inter", "SigV", "THD", "Har"}

        For Each _X As String In Order

            If Groups.ContainsKey(_X) = True Then
                NewGroups.Add(_X, Groups(_X))
            End If

        Next

        ' The dictionary is cleared and refilled in Order's sequence, so later enumerations, such
        ' as in AddReportChart, see the new order.
        Groups.Clear()

        For Each _Group As KeyValuePair(Of String, objQParamGroupPdf) In NewGroups
            Groups.Add(_Group.Key, _Group.Value)
        Next

    End Sub

#End Region

#Region " GetHarmonicLimit"

    ''' <summary>
    ''' Maps a harmonic number to its limit setting key. 2 uses Q_Har_Odk1; 4 and the odd numbers 3
    ''' to 25 use their own number; all other numbers, such as 6, 8 and 24, share Q_Har_Odk6. For
    ''' example, 8 reads Q_Har_Odk6 and 4 reads Q_Har_Odk4.
    ''' </summary>
    Private Function GetHarmonicLimit(ByVal HarmonicNo As Byte) As String

        Dim _Key As String

        Select Case HarmonicNo

            Case 2
                _Key = "Q_Har_Odk1"

            Case 3, 4, 5, 7, 9, 11, 13, 15, 17, 19, 21, 23, 25
                _Key = "Q_Har_Odk" & HarmonicNo

            Case Else
                _Key = "Q_Har_Odk6"

        End Select

        ' The setting text must convert with CDbl or an exception is thrown. The value is
        ' formatted to one decimal with the percent unit; a missing key gives an empty cell.
        If MyAnalyzes.MemorySett.Settings.ContainsKey(_Key) = True Then
            Return Fmt(CDbl(MyAnalyzes.MemorySett.Settings.Item(_Key).Text), 1) & " " & ResLang.GetString("Res26_Unit_Proc")
        End If

        Return ""

    End Function

#End Region

End Class
