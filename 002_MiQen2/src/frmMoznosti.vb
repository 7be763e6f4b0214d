''' <summary>
''' Options dialog that copies application settings into its controls on load, lets the user edit
''' them, and on OK writes every value back into the shared MyOptions and MyApp objects and the
''' registry under MyApp.RegKey. PrenosVrednosti fills the controls and ShraniRegister reverses the
''' same mapping key by key, so a setting added to one needs a matching step in the other. Folder
''' rows keep the full path in the Tag of their second column and only a shortened form as text. On
''' close, DialogResult is OK only when the language changed.
''' </summary>
Public Class frmMoznosti

    ''' <summary>
    ''' Labels for the second column of ListView2, read once when the form is created: a checked row
    ''' shows TextGraph and an unchecked row shows TextTable.
    ''' </summary>
    Private TextGraph As String = ResLang.GetString("Res10_Meass_Graphic")
    Private TextTable As String = ResLang.GetString("Res10_Meass_Table")

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because LoadResStrings(Me) works on controls that must
        ' already exist.
        LoadResStrings(Me)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Settings are saved first so that the DialogResult chosen in ShraniRegister is set before
        ' the form closes.
        ShraniRegister()
        Me.Close()
    End Sub

    Private Sub frmMoznosti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrenosVrednosti()
        Tab1.SelectTab(0)
        Tab1.TabPages("NortaVio").Text = ResLang.GetString("Res21_Frm_Options_60_" & MyApp.Name)
        GroupBox6.Text = ResLang.GetString("Res21_Frm_Options_NortaVioConnect_" & MyApp.Name)
        ' The NortaVio tab is removed only when ExportNortaVio is off, and ContainsKey keeps the
        ' removal from running when no such tab exists.
        If Not MyApp.OMcustom.ExportNortaVio AndAlso Tab1.TabPages.ContainsKey("NortaVio") Then Tab1.TabPages.Remove(Tab1.TabPages("NortaVio"))
    End Sub

    Private Sub PrenosVrednosti()
        Dim i As Object
        Dim j As Integer

        cmbLanguage.Items.Clear()
        cmbFileName.Items.Clear()
        'Ustvarimo seznam jezikov
        For Each i In MyLanguages
            cmbLanguage.Items.Add(i)
        Next i

        ' Puts the current language in the combo, whose items come from MyLanguages.
        SetCombo(cmbLanguage, MyApp.Language)

        'Predloge imen datotek
        cmbFileName.Items.Add(ResLang.GetString("Res21_Frm_Options_50") & " " & MyApp.Name)
        For j = 1 To 8
            cmbFileName.Items.Add(ResLang.GetString("Res21_Frm_Options_5" & j))
        Next j
        ' The index is the stored setting: 0 is the entry built with MyApp.Name, and 1 to 8 are
        ' the resource keys Res21_Frm_Options_51 to Res21_Frm_Options_58.
        cmbFileName.SelectedIndex = MyOptions.FileName

        'Mape
        ListView1.Items.Clear()
        ListView1.Items.Add(ResLang.GetString("Res21_Frm_Options_10"))
        ListView1.Items(0).SubItems.Add(DatotekaKratkoIme(MyOptions.PathSettings, 25))
        ' The Tag keeps the full path, because the visible text from DatotekaKratkoIme(..., 25) is
        ' only for display; ShraniRegister and SpremeniDir both read the Tag.
        ListView1.Items(0).SubItems(1).Tag = MyOptions.PathSettings
        ListView1.Items.Add(ResLang.GetString("Res21_Frm_Options_11"))
        ListView1.Items(1).SubItems.Add(DatotekaKratkoIme(MyOptions.PathData, 25))
        ListView1.Items(1).SubItems(1).Tag = MyOptions.PathData
        chkFixWindow.Checked = MyOptions.FixWindow

        'Posodobitve
        txtUpgradeURL.Text = MyOptions.UpgradeURL

        chkUpgradeNotify.Checked = MyOptions.UpgradeNotify

        ' UpgradeOption packs the radio choice and the week count into one value. None selects
        ' optUpgrade3 and 255 selects optUpgrade1, with the week box reset to 1 in both cases; any
        ' other value, for example 3, selects optUpgrade2 with 3 weeks.
        If MyOptions.UpgradeOption = UpgradeCode.None Then
            optUpgrade3.Checked = True
            txtWeeks.Value = 1
        ElseIf MyOptions.UpgradeOption = 255 Then
            optUpgrade1.Checked = True
            txtWeeks.Value = 1
        Else
            optUpgrade2.Checked = True
            txtWeeks.Value = MyOptions.UpgradeOption
        End If

        'Merilni listi
        ListView2.Items.Clear()
        For Each composer As KeyValuePair(Of String, objOptionsMeasPage) In MyOptions.MeasPages
            ' Each row is keyed by the MeasPages key, so later code can find the row with
            ' Items.Item(composer.Key).
            ListView2.Items.Add(composer.Key, composer.Value.TextList, 0)
            If composer.Value.DefaultViewChart Then
                ListView2.Items.Item(composer.Key).SubItems.Add(TextGraph)
            Else
                ListView2.Items.Item(composer.Key).SubItems.Add(TextTable)
            End If
            ' Checking raises ItemChecked, which writes the text column, so that column must exist.
            ListView2.Items.Item(composer.Key).Checked = composer.Value.DefaultViewChart
        Next

        ' Clears the result of any earlier connection test.
        lblConnection.Text = ""
        'SQL
        txtDataSource.Text = MyOptions.NortaVio.DataSource
        txtUserID.Text = MyOptions.NortaVio.UserID
        txtPassword.Text = MyOptions.NortaVio.Password
        txtInitialCatalog.Text = MyOptions.NortaVio.InitialCatalog
    End Sub

    Private Sub ShraniRegister()

        'Jezik
        If MyApp.Language <> cmbLanguage.SelectedItem.Key Then DialogResult = System.Windows.Forms.DialogResult.OK Else DialogResult = System.Windows.Forms.DialogResult.Cancel
        MyApp.Language = cmbLanguage.SelectedItem.Key
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "Language", MyApp.Language)

        MyOptions.FileName = cmbFileName.SelectedIndex
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "FileName", MyOptions.FileName)
        MyOptions.PathSettings = ListView1.Items.Item(0).SubItems(1).Tag
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "PathSettings", MyOptions.PathSettings)
        MyOptions.PathData = ListView1.Items.Item(1).SubItems(1).Tag
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "PathData", MyOptions.PathData)

        MyOptions.FixWindow = chkFixWindow.Checked
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "FixWindow", MyOptions.FixWindow)


        'Posodobitve
        MyOptions.UpgradeURL = txtUpgradeURL.Text
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "UpgradeURL", MyOptions.UpgradeURL)

        MyOptions.UpgradeNotify = chkUpgradeNotify.Checked
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "UpgradeNotify", MyOptions.UpgradeNotify)

        ' Reverses the encoding used when loading: optUpgrade3 gives None, optUpgrade1 gives 255,
        ' and otherwise the week count is stored.
        If optUpgrade3.Checked Then
            MyOptions.UpgradeOption = UpgradeCode.None
        ElseIf optUpgrade1.Checked Then
            MyOptions.UpgradeOption = 255
        Else
            MyOptions.UpgradeOption = txtWeeks.Value
        End If
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "UpgradeOption", MyOptions.UpgradeOption)

        'Merilni listi
        For Each composer As KeyValuePair(Of String, objOptionsMeasPage) In MyOptions.MeasPages
            ' A checked row means chart as the default view. The lookup relies on the rows added
            ' under the same keys in PrenosVrednosti.
            composer.Value.DefaultViewChart = ListView2.Items.Item(composer.Key).Checked
            My.Computer.Registry.SetValue(MyApp.RegKey & "\Options\MeasPages", composer.Key, composer.Value.DefaultViewChart)
        Next

        ' Stores the current number of entries in MDIForm1.cmbFavorites as a string.
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Comm", "FavCount", CStr(MDIForm1.cmbFavorites.Items.Count))
        'SQL
        MyOptions.NortaVio.DataSource = txtDataSource.Text
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "DataSource", MyOptions.NortaVio.DataSource)
        MyOptions.NortaVio.UserID = txtUserID.Text
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "UserID", MyOptions.NortaVio.UserID)
        MyOptions.NortaVio.Password = txtPassword.Text
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "Password", MyOptions.NortaVio.Password)
        MyOptions.NortaVio.InitialCatalog = txtInitialCatalog.Text
        My.Computer.Registry.SetValue(MyApp.RegKey & "\Options", "InitialCatalog", MyOptions.NortaVio.InitialCatalog)

    End Sub

    Private Sub cmdChangeFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeFolder.Click
        ' SpremeniDir reads SelectedItems(0), so it is called only when a row is selected.
        If ListView1.SelectedItems.Count > 0 Then SpremeniDir()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        SpremeniDir()
    End Sub

    Private Sub SpremeniDir()

        ' Opens the dialog at the stored full path from the Tag, not at the shortened text.
        FolderDialog1.SelectedPath = ListView1.SelectedItems(0).SubItems(1).Tag

        If FolderDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The Tag and the text are updated together. Nothing is stored in MyOptions until OK
            ' is pressed.
            ListView1.SelectedItems(0).SubItems(1).Tag = FolderDialog1.SelectedPath
            ListView1.SelectedItems(0).SubItems(1).Text = DatotekaKratkoIme(FolderDialog1.SelectedPath, 25)
        End If
    End Sub

    Private Sub ListView2_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView2.ItemChecked
        If e.Item.Checked Then
            ' Keeps the label in step with the check box, which holds the value that is actually
            ' saved.
            e.Item.SubItems(1).Text = TextGraph
        Else
            e.Item.SubItems(1).Text = TextTable
        End If
    End Sub

    Private Sub ListView2_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView2.ItemSelectionChanged
        ' Clears every selection at once, so rows are changed only through their check boxes.
        e.Item.Selected = False
    End Sub

    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        Dim dbtest As Global.NortaVio.DbHelper

        ' If any of the four fields is empty, failure is reported without trying to connect.
        If txtDataSource.Text = "" Or txtUserID.Text = "" Or txtPassword.Text = "" Or txtInitialCatalog.Text = "" Then
            lblConnection.Text = ResLang.GetString("Res21_Frm_Options_ConnFailed")
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ' The connection string is built only from the current text boxes, so the values can be
        ' tested before they are saved with OK.
        Dim builder As New System.Data.SqlClient.SqlConnectionStringBuilder
        builder.DataSource = txtDataSource.Text
        builder.UserID = txtUserID.Text
        builder.Password = txtPassword.Text
        builder.InitialCatalog = txtInitialCatalog.Text
        builder.ApplicationName = MyApp.Name
        dbtest = New Global.NortaVio.DbHelper(builder)
        If dbtest.TestDbConnect Then
            lblConnection.Text = ResLang.GetString("Res21_Frm_Options_ConnOK")
        Else
            lblConnection.Text = ResLang.GetString("Res21_Frm_Options_ConnFailed")
        End If
        ' Restores the normal cursor once TestDbConnect has returned and the result has been
        ' shown.
        Cursor = Cursors.Default
        dbtest = Nothing
    End Sub

End Class
