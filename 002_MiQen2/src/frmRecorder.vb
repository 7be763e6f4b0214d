' A dialog that sets up and drives the file recorder of the measurement page selected in
' frmMeritve. On load it fills file-name suggestions, the target folder, the file and data types
' (both restored from the registry) and a checklist of measurement groups that mirrors the
' recorder's MeasGroups dictionary. Start copies the file name and data type into the recorder and
' sets Recording. Stop, or the recorder's ErrorRecording event, goes through StopRecording, which
' turns the controls back on. A timer shows the time elapsed since Start.
Imports DbHelper
Public Class frmRecorder
    ''' <summary>
    ''' Declared WithEvents so the recorder's ErrorRecording event reaches this form; it uses the
    ''' same selected-tab lookup that Load later uses for Page.
    ''' </summary>
    Private WithEvents FileRecorder As objFileRecorder = MyMeasurements.Pages(My.Forms.frmMeritve.TabControlMeas.SelectedTab.Name).FileRecorder
    Private Page As objMeasPage
    Private TimeStartRecording As Date
    Private RecorderPath As String

    Private Sub frmRecorder_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)

        lblTime.Text = "0:00:00"
        Page = MyMeasurements.Pages(My.Forms.frmMeritve.TabControlMeas.SelectedTab.Name)

        lstFilter.Items.Clear()
        cmbFileType.Items.Clear()
        cmbDataType.Items.Clear()
        cmbFileName.Items.Clear()

        'FileName, CD
        cmbFileName.Items.Add(Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & "T" & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00") & ".csv")
        ' The first suggestion, added above, is a timestamp name: four-digit year, then two-digit
        ' month and day, a T, then 24-hour hour, minute and second, then .csv.
        cmbFileName.Items.Add(MyMeasurements.MeasSett.Info.SerNo & ".csv")
        cmbFileName.Items.Add(MyMeasurements.MeasSett.Info.SerNo & " (" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & ").csv")
        cmbFileName.Items.Add(ResLang.GetString("Res23_RecorderFileName") & ".csv")


        RecorderPath = MyOptions.PathData
        ' For a known device the folder comes from the device, and the timestamp name (index 0) is
        ' preselected. Otherwise the options data folder stays, and the serial-number name (index
        ' 1) is preselected.
        If MyDevices.Devices.ContainsKey(MyMeasurements.MeasSett.Info.SerNo) Then
            RecorderPath = MyDevices.Devices(MyMeasurements.MeasSett.Info.SerNo).PathDefaultFolder
            cmbFileName.SelectedIndex = 0
        Else
            cmbFileName.SelectedIndex = 1
        End If

        ' Only the display is shortened to 35 characters; RecorderPath keeps the full folder for
        ' building the file name.
        txtPath.Text = DatotekaKratkoIme(RecorderPath, 35)

        cmbFileType.Items.Add(New ComboItem("0", ResLang.GetString("Res23_Excel")))
        ' If the registry value is absent, the "" default makes Val return 0, which selects the
        ' first entry.
        cmbFileType.SelectedIndex = Val(My.Computer.Registry.GetValue(MyApp.RegKey & "\FileRecorder", "FileType", ""))

        cmbDataType.Items.Add(New ComboItem("0", ResLang.GetString("Res23_ValuesUnits")))
        cmbDataType.Items.Add(New ComboItem("1", ResLang.GetString("Res23_ValuesOnly")))
        cmbDataType.SelectedIndex = Val(My.Computer.Registry.GetValue(MyApp.RegKey & "\FileRecorder", "DataType", ""))

        ' Each item's Tag holds the group key so ItemChecked can write the check state back.
        ' Setting Checked here already fires ItemChecked while the list is only partly filled.
        For Each G In Page.FileRecorder.MeasGroups
            Dim LVI As ListViewItem = New ListViewItem(MySMA.MeasurGroups(G.Key).Name)
            LVI.Checked = G.Value
            LVI.Tag = G.Key
            Me.lstFilter.Items.Add(LVI)
        Next

        TabControl1.SelectedIndex = 0
    End Sub

    Private Sub frmRecorder_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing is refused while recording, but the two combo indices are still saved on every
        ' attempt.
        If Page.FileRecorder.Recording Then e.Cancel = True
        My.Computer.Registry.SetValue(MyApp.RegKey & "\FileRecorder", "FileType", cmbFileType.SelectedIndex)
        My.Computer.Registry.SetValue(MyApp.RegKey & "\FileRecorder", "DataType", cmbDataType.SelectedIndex)
    End Sub

    Private Sub lstFilter_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstFilter.ItemChecked
        Page.FileRecorder.MeasGroups(e.Item.Tag) = e.Item.Checked

        ' While Load is still adding items, the counts differ, so the Start button is left alone
        ' until every group is listed.
        If Page.FileRecorder.MeasGroups.Count <> Me.lstFilter.Items.Count Then Exit Sub

        ' Start is enabled only if at least one group is checked.
        Dim BCount As Boolean = False

        For Each G In Page.FileRecorder.MeasGroups
            If G.Value Then
                BCount = True
                Exit For
            End If
        Next

        Me.StartButton.Enabled = BCount
    End Sub

    Private Sub lstFilter_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstFilter.ItemSelectionChanged
        ' Clearing the selection at once leaves the checkboxes as the only visible state.
        e.Item.Selected = False
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        For Each LVI As ListViewItem In lstFilter.Items
            LVI.Checked = True
        Next
    End Sub

    Private Sub cmdUnselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnselect.Click
        For Each LVI As ListViewItem In lstFilter.Items
            LVI.Checked = False
        Next
    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' Recording needs the online timer of frmMeritve to be running; otherwise the user is
        ' prompted and nothing starts.
        If Not My.Forms.frmMeritve.TimerOnLine.Enabled Then
            MsgRefreshMeasurements()
            Exit Sub
        End If

        Page.FileRecorder.FileName = RecorderPath & "\" & cmbFileName.Text
        Page.FileRecorder.DataType = cmbDataType.SelectedIndex
        ' The comparison is case-sensitive. "log" becomes "log.csv", and "LOG.CSV" becomes
        ' "LOG.CSV.csv".
        If Strings.Right(Page.FileRecorder.FileName, 4) <> ".csv" Then Page.FileRecorder.FileName &= ".csv"
        ' Name and data type are set before this flag, so the recorder already has them when
        ' Recording turns on.
        Page.FileRecorder.Recording = True

        TimeStartRecording = Now
        Me.lblTime.Text = "0:00:00"
        TimerRecTime.Enabled = True

        Cancel_Button.Enabled = False
        StartButton.Enabled = False
        TabControl1.Enabled = False
        StopButton.Enabled = True
        ToolStripStatusLabel3.Text = ResLang.GetString("Res23_StatusRecording")
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        StopRecording(ResLang.GetString("Res23_StatusStopped"))
    End Sub

    Private Sub ErrorRecording() Handles FileRecorder.ErrorRecording
        StopRecording(ResLang.GetString("Res23_StatusError"))
    End Sub

    Sub StopRecording(ByVal StatusText As String)
        ' The flag is cleared before the recorder's own StopRecording is called.
        Page.FileRecorder.Recording = False
        Page.FileRecorder.StopRecording()

        Cancel_Button.Enabled = True
        StartButton.Enabled = True
        TabControl1.Enabled = True
        StopButton.Enabled = False
        ToolStripStatusLabel3.Text = StatusText

        TimerRecTime.Enabled = False
    End Sub

    Private Sub txtFileName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' If the combo text fails IsValidTableName, the user sees a message and the cancelled
        ' event keeps focus on the field.
        If Not IsValidTableName(cmbFileName.Text, False) Then
            MsgInvalidFileName()
            e.Cancel = True
        End If
    End Sub

    Private Sub cmdPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPath.Click
        FolderDialog1.SelectedPath = RecorderPath
        If FolderDialog1.ShowDialog() = DialogResult.OK Then
            RecorderPath = FolderDialog1.SelectedPath
            txtPath.Text = DatotekaKratkoIme(FolderDialog1.SelectedPath, 35)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRecTime.Tick
        Dim Time As TimeSpan = Now.Subtract(TimeStartRecording)
        ' Shows the Hours component with padded minutes and seconds, so 3725 seconds displays as
        ' 1:02:05.
        Me.lblTime.Text = Time.Hours & ":" & Format(Time.Minutes, "00") & ":" & Format(Time.Seconds, "00")
    End Sub
End Class
