' Collects export settings from the user (output format, target folder and file name or a time
' zone, the parts of MyAnalyzes to include and a date range) and writes them into
' MyAnalyzes.InfoExport. On load, PrenosVrednosti fills the controls from MyAnalyzes and the
' registry. Choosing a format sets the extension and default file name, swaps the file controls
' for the time-zone picker, and greys out parts that format cannot take. The ItemCheck and
' ItemChecked handlers keep each part's CheckedForExport in step with the list. btnExport_Click
' checks the target and then sets DialogResult to OK.
Imports System.IO
Imports DocumentFormat.OpenXml.Spreadsheet
Imports MiQen2.xb_Deklaracije

Public Class frmExport
    ''' <summary>
    ''' Starts at the 2100 sentinel set in PrenosVrednosti, so the first real FirstDate found
    ''' replaces it.
    ''' </summary>
    Private ExportStartDate As Date 'Date//Najmanjši datum v delih
    ''' <summary>
    ''' Stays at the 1900 sentinel when no part has a LastDate; PrenosVrednosti and
    ''' optAllData_CheckedChanged test for that value to fall back to today.
    ''' </summary>
    Private ExportEndDate As Date 'Date//Največji datum v delih

    ''' <summary>
    ''' Set by cmbTemplate_SelectedIndexChanged; used to build and check file names in
    ''' txtFileName_Validating and btnExport_Click. The NortaVio case leaves it unchanged.
    ''' </summary>
    Private Extension As String = ""
    Private OpenExportedFile As Boolean
    ''' <summary>
    ''' Keyed by TimeZoneInfo.Id; cmbTimeZone lists these keys, and btnExport_Click maps the
    ''' selected key back to its TimeZoneInfo.
    ''' </summary>
    Private TimeZones As Dictionary(Of String, TimeZoneInfo)

#Region "Dogodki forme"

    Private Sub frmExport_Load(sender As System.Object, _
                               e As System.EventArgs) Handles MyBase.Load

        LoadResStrings(Me)
        LoadResStrings(GroupBox1)
        LoadResStrings(GroupBox2)

        OpenExportedFile = False

        PrenosVrednosti()

    End Sub

#End Region

    ''' <summary>
    ''' The parts must be listed before SetCombo runs. If SetCombo changes the selection, the format
    ''' handler walks lstPart to grey out parts.
    ''' </summary>
    Private Sub PrenosVrednosti()

        '-------------Podatki o datoteki
        cmbTemplate.Items.Clear()
        cmbTimeZone.Items.Clear()
        lstPart.Items.Clear()

        ' NortaVio hides Label2 and txtFileName and shows Label4 and cmbTimeZone, so these are
        ' moved to the same row.
        Label4.Top = Label2.Top
        cmbTimeZone.Top = txtFileName.Top

        cmbTemplate.Items.Add(New ComboItem(1, ResLang.GetString("Res24_Export_1_Excel")))
        cmbTemplate.Items.Add(New ComboItem(2, MyApp.Name & " " & ResLang.GetString("Res24_Export_2_MiQen")))
        ' The PQDif and NortaVio entries are offered only when the matching OMcustom flags are
        ' set.
        If MyApp.OMcustom.ExportPqdiff Then
            cmbTemplate.Items.Add(New ComboItem(3, ResLang.GetString("Res24_Export_3_PqDif")))
        End If
        If MyApp.OMcustom.ExportNortaVio Then
            cmbTemplate.Items.Add(New ComboItem(10, ResLang.GetString("Res24_Export_10_NortaVio_" & MyApp.Name)))
        End If

        '-------------Pot
        txtPath.Tag = Path.GetDirectoryName(MyAnalyzes.FileName)
        ' The Tag properties hold the full folder and base name used to build the export path;
        ' txtPath.Text shows only a shortened form.
        txtFileName.Tag = Path.GetFileNameWithoutExtension(MyAnalyzes.FileName)
        txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 35)

        '-------------Izbira obračunnih enot
        ExportStartDate = DateSerial(2100, 1, 1)
        ' Example: parts with FirstDate values 3 Mar and 1 May and LastDate values 10 Apr and 20
        ' Jun give a range of 3 Mar to 20 Jun. Parts whose date strings are empty are skipped.
        ExportEndDate = DateSerial(1900, 1, 1)

        For Each izpis_part In MyAnalyzes.Parts
            'Seznam delov za izbiro
            Dim lvi As New DisabledListItem(izpis_part.Value.Text, True)
            ' The Tag is the key into MyAnalyzes.Parts; every list handler uses it to reach the
            ' part.
            lvi.Tag = izpis_part.Key
            lstPart.Items.Add(lvi)
            ' Checked once in the list, so that ItemChecked marks the part for export (Mono raises
            ' none for an item added checked).
            lvi.Checked = True

            'Poiščemo prvi in zadnji datum v delih
            If izpis_part.Value.ReportInfo.FirstDate <> "" AndAlso _
               CDate(izpis_part.Value.ReportInfo.FirstDate) < ExportStartDate Then

                ExportStartDate = CDate(izpis_part.Value.ReportInfo.FirstDate)

            End If
            If izpis_part.Value.ReportInfo.LastDate <> "" AndAlso _
               CDate(izpis_part.Value.ReportInfo.LastDate) > ExportEndDate Then

                ExportEndDate = CDate(izpis_part.Value.ReportInfo.LastDate)

            End If
        Next

        ' No part had a LastDate, so both pickers are pinned to today.
        If ExportEndDate = DateSerial(1900, 1, 1) Then
            cmbDateFrom.MinDate = Now.Date
            cmbDateFrom.MaxDate = cmbDateFrom.MinDate
            cmbDateFrom.Value = cmbDateFrom.MinDate

            cmbDateTo.MinDate = Now.Date
            cmbDateTo.MaxDate = cmbDateTo.MinDate
            cmbDateTo.Value = cmbDateTo.MinDate
        Else
            ' Widening the limits first means a MinDate is never set above the current MaxDate, or
            ' the reverse, whichever order the new limits go in. DateTimePicker rejects that.
            cmbDateFrom.MinDate = DateSerial(1900, 1, 1)
            cmbDateFrom.MaxDate = DateSerial(2100, 1, 1)
            cmbDateTo.MinDate = DateSerial(1900, 1, 1)
            cmbDateTo.MaxDate = DateSerial(2100, 1, 1)

            cmbDateFrom.MinDate = ExportStartDate
            cmbDateFrom.MaxDate = ExportEndDate
            cmbDateFrom.Value = ExportStartDate

            cmbDateTo.MinDate = ExportStartDate
            cmbDateTo.MaxDate = ExportEndDate
            cmbDateTo.Value = ExportEndDate
        End If

        Dim RV As String
        ' The last format used is stored by btnExport_Click. Excel is used when no format is
        ' stored.
        RV = My.Computer.Registry.GetValue(MyApp.RegKey & "\Memory", "ExportType", "")
        If RV = "" Then RV = CStr(FileType.Excel)
        SetCombo(cmbTemplate, RV)

        ' The date pickers can be edited only while optFilter is checked.
        optAllData.Select()
        Call EnableDates(False)

        RV = My.Computer.Registry.GetValue(MyApp.RegKey & _
                                           "\Memory", "OpenFileExport", "False")
        If RV = "" Then RV = CStr(False)
        ' The registry holds the Boolean as the text "True" or "False", which is converted back
        ' here.
        chkOpenFile.Checked = RV

        TimeZones = TimeZoneInfo.GetSystemTimeZones().ToDictionary(Function(tzid) tzid.Id)

        For Each tz In TimeZones
            cmbTimeZone.Items.Add(tz.Key)
        Next

        ' The local zone is preselected by its Id, which matches the list entries.
        cmbTimeZone.SelectedItem = TimeZoneInfo.Local.Id

    End Sub

    Private Sub frmExport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' This is saved on every close, including when the dialog is cancelled.
        My.Computer.Registry.SetValue(MyApp.RegKey & _
                                      "\Memory", "OpenFileExport", chkOpenFile.Checked)

    End Sub

    Private Sub EnableDates(IsEnabled As Boolean)

        cmbDateFrom.Enabled = IsEnabled
        cmbDateTo.Enabled = IsEnabled
        Label5.Enabled = IsEnabled
        Label6.Enabled = IsEnabled

    End Sub

    Private Sub cmbTemplate_SelectedIndexChanged(sender As System.Object, _
                                                 e As System.EventArgs) _
                                                 Handles cmbTemplate.SelectedIndexChanged

        ' Each file format sets the extension and rebuilds the file name from the base name kept
        ' in txtFileName.Tag.
        Select Case cmbTemplate.SelectedItem.Key
            Case FileType.Excel
                'Excel
                Extension = ".xlsx"
                txtFileName.Text = txtFileName.Tag & Extension

                Label2.Visible = True
                Label3.Visible = True
                Label4.Visible = False
                txtFileName.Visible = True
                txtPath.Visible = True
                chkOpenFile.Visible = True
                btnPath.Visible = True
                cmbTimeZone.Visible = False

            Case FileType.DD2
                'MiQen
                Extension = ".dd2"

                ' This keeps the default target from being the analysis file itself. Example:
                ' analysis "meas.dd2" gives "meas(1).dd2".
                If Path.GetFileNameWithoutExtension(MyAnalyzes.FileName) = txtFileName.Tag Then
                    txtFileName.Text = txtFileName.Tag & "(1)" & Extension
                Else
                    txtFileName.Text = txtFileName.Tag & Extension
                End If

                Label2.Visible = True
                Label3.Visible = True
                Label4.Visible = False
                txtFileName.Visible = True
                txtPath.Visible = True
                chkOpenFile.Visible = True
                btnPath.Visible = True
                cmbTimeZone.Visible = False

            Case FileType.PQDif
                'PQdiff
                Extension = ".pqd"
                txtFileName.Text = txtFileName.Tag & Extension

                Label2.Visible = True
                Label3.Visible = True
                Label4.Visible = False
                txtFileName.Visible = True
                txtPath.Visible = True
                chkOpenFile.Visible = True
                btnPath.Visible = True
                cmbTimeZone.Visible = False

            Case FileType.NortaVio
                'NortaVio
                Label2.Visible = False
                Label3.Visible = False
                Label4.Visible = True
                txtFileName.Visible = False
                txtPath.Visible = False
                chkOpenFile.Visible = False
                btnPath.Visible = False
                cmbTimeZone.Visible = True

        End Select

        MyAnalyzes.InfoExport.FileType = cmbTemplate.SelectedItem.Key

        Dim lvi As ListViewItem
        ' Grey text marks a part the format cannot take; lstPart_ItemCheck reads that colour to
        ' block checking it. Switching back to another format restores the colour but does not
        ' re-check the part.
        For Each lvi In lstPart.Items
            Select Case cmbTemplate.SelectedItem.Key
                Case FileType.PQDif 'PQdiff
                    ' PQDif accepts only Recorder parts.
                    If MyAnalyzes.Parts(lvi.Tag).PartType <> eMemoryPartType.Recorder Then
                        lvi.ForeColor = SystemColors.GrayText
                        lvi.Checked = False
                    Else
                        lvi.ForeColor = SystemColors.WindowText
                    End If
                Case FileType.NortaVio 'NortaVio
                    ' NortaVio accepts only parts whose PartType is 2 or less.
                    If MyAnalyzes.Parts(lvi.Tag).PartType > 2 Then
                        lvi.ForeColor = SystemColors.GrayText
                        lvi.Checked = False
                    Else
                        lvi.ForeColor = SystemColors.WindowText
                    End If
                Case Else
                    lvi.ForeColor = SystemColors.WindowText
            End Select
        Next

    End Sub

    Private Sub lstPart_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstPart.ItemCheck

        ' ItemCheck fires before the state changes, so overriding NewValue keeps a greyed part
        ' unchecked.
        If lstPart.Items.Item(e.Index).ForeColor = SystemColors.GrayText Then
            e.NewValue = CheckState.Unchecked
        End If

    End Sub

    Private Sub lstPart_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstPart.ItemChecked

        ' The part's CheckedForExport flag follows the list, and Export is enabled only while at
        ' least one part is checked.
        MyAnalyzes.Parts(e.Item.Tag).CheckedForExport = e.Item.Checked

        btnExport.Enabled = False
        For Each lvi_cpe In lstPart.Items
            If Not IsNothing(lvi_cpe) AndAlso _
               lvi_cpe.Checked Then
                btnExport.Enabled = True
            End If
        Next

    End Sub

    Private Sub lstPart_ItemSelectionChanged(sender As Object, _
                                             e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) _
                                             Handles lstPart.ItemSelectionChanged

        ' Selection is cleared at once so the list acts only as a checklist.
        e.Item.Selected = False

    End Sub

    Private Sub optAllData_CheckedChanged(sender As System.Object, _
                                          e As System.EventArgs) _
                                          Handles optAllData.CheckedChanged

        ' Returning to all data resets the range to the full span of the parts, or to today when
        ' there are no dates.
        If sender.checked Then
            If ExportEndDate = DateSerial(1900, 1, 1) Then
                cmbDateFrom.Value = Now.Date
                cmbDateTo.Value = cmbDateFrom.Value
            Else
                cmbDateFrom.Value = ExportStartDate
                cmbDateTo.Value = ExportEndDate
            End If
        End If

    End Sub

    Private Sub optFilter_CheckedChanged(sender As System.Object, _
                                         e As System.EventArgs) _
                                         Handles optFilter.CheckedChanged

        EnableDates(sender.checked)

    End Sub

    Private Sub btnPath_Click(sender As System.Object, _
                              e As System.EventArgs) _
                              Handles btnPath.Click

        ' The folder dialog opens at the current target folder; on OK, Tag and the display text
        ' are updated together.
        FolderDialog1.SelectedPath = txtPath.Tag
        If FolderDialog1.ShowDialog() = DialogResult.OK Then
            txtPath.Tag = FolderDialog1.SelectedPath
            txtPath.Text = DatotekaKratkoIme(txtPath.Tag, 35)
        End If

    End Sub

    Private Sub txtFileName_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtFileName.Validating

        ' An invalid name cancels the focus change, but the Tag below is still updated.
        If Not IsValidTableName(txtFileName.Text, False) Then
            MsgInvalidFileName()
            e.Cancel = True
        End If

        ' Example: with ".xlsx" as the extension, "report.xlsx" stores "report", but "report.csv"
        ' is kept whole, so btnExport_Click later adds ".xlsx" to it.
        If Path.GetExtension(txtFileName.Text) <> Extension Then
            txtFileName.Tag = txtFileName.Text
        Else
            txtFileName.Tag = Path.GetFileNameWithoutExtension(txtFileName.Text)
        End If

    End Sub

    Private Sub btnExport_Click(sender As System.Object, _
                                e As System.EventArgs) _
                                Handles btnExport.Click

        ' The full path is built from txtPath.Tag and the file name. Example: "C:\Data" and
        ' "meas(1)" with ".dd2" give "C:\Data\meas(1).dd2".
        If cmbTemplate.SelectedItem.Key <> FileType.NortaVio Then
            'NortaVio ne beleži imena datoteke

            '--------Če pot datoteke že obstaja ali je enaka datoteki analize, potem vprašamo
            Dim FileName As String = txtPath.Tag

            If Not FileName.EndsWith("\") Then FileName &= "\"
            FileName &= txtFileName.Text
            If Path.GetExtension(FileName) <> Extension Then FileName &= Extension

            ' Export stops if the target equals the path shown in frmAnalize.lblInfo, and when an
            ' existing file is not to be replaced.
            If FileName = frmAnalize.lblInfo.Text Then
                MsgFileAlreadyOpened(FileName)
                Exit Sub
            End If
            If File.Exists(FileName) Then
                If Not MsgReplaceFile(FileName) Then Exit Sub
            End If
            MyAnalyzes.InfoExport.FileName = FileName

            '--------Konc
        Else
            'NortaVio časovni pas
            MyAnalyzes.InfoExport.TimeZone = (From kvp In TimeZones
                                              Where kvp.Key = cmbTimeZone.SelectedItem
                                              Select kvp.Value).SingleOrDefault()
        End If

        ' The dates are stored even in all-data mode, where they hold the full span or today.
        MyAnalyzes.InfoExport.StartDate = cmbDateFrom.Value
        MyAnalyzes.InfoExport.EndDate = cmbDateTo.Value

        My.Computer.Registry.SetValue(MyApp.RegKey & _
                                      "\Memory", "ExportType", CStr(cmbTemplate.SelectedItem.Key))

        ' Setting DialogResult closes the form when it is shown modally, with InfoExport already
        ' filled in.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class
