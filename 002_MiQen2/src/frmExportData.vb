' Collects the destination path and options for an export whose file type is chosen on the parent
' frmExportDataChoice form. InitForm loads the saved export settings, btnBrowse_Click fills
' InfoFileName from a save dialog, and btnExport_Click writes the choices back to
' ResSett.ExportSettings before handing the parent to ExportMultipleParts. The export is refused
' while InfoFileName is empty.
Imports System.Environment
Public Class frmExportData
    Private Myparent As frmExportDataChoice
    Private ExportFileType As FileType
    Private OpenExportedFile As Boolean
    Private InfoGeo As clsGeo
    Private InfoFileName As String
    Private CsvSeparatorSymbol As String

#Region "Novi obrazec"
    Public Sub New(ByVal parent As frmExportDataChoice)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ExportFileType = FileType.CSV
        Myparent = parent
        InitForm()
    End Sub
#End Region


#Region "Določitev prevodov"
    Private Sub ResLang()
    End Sub
#End Region

#Region "Init & Default objekta"
    Private Sub InitForm()
        OpenExportedFile = ResSett.ExportSettings.OpenExportedFile

        Me.chkboxOpenExportedFile.Checked = OpenExportedFile
        InfoFileName = ""

        ' For CSV the path starts empty and has to be picked with Browse; other types start from
        ' the last name saved for that type.
        If Myparent.ExportFileType = FileType.CSV Then
            cmbCSVSeparator.Text = ResSett.ExportSettings.CSV_separator
            CsvSeparatorSymbol = ResSett.ExportSettings.CSV_separator
        Else
            InfoFileName = ResSett.ExportSettings.FileName(Myparent.ExportFileType)
            chkboxOpenExportedFile.CheckBoxTextBeforeEnabled(True)
        End If


        ResLang()

    End Sub
#End Region

#Region "Gumbi"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog is set up for the parent's file type and starts from the current name;
        ' cancelling leaves InfoFileName unchanged.
        Dim DialogSavePath As SaveFileDialog = RetSaveFileDialog(Myparent.ExportFileType, InfoFileName)
        If DialogSavePath.ShowDialog = DialogResult.OK Then
            InfoFileName = DialogSavePath.FileName.ToString
            txtFilePath.Text = InfoFileName
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' Settings are saved only once a path exists, and before ExportMultipleParts runs.
        If InfoFileName <> "" Then
            ResSett.ExportSettings.OpenExportedFile = chkboxOpenExportedFile.Checked
            ResSett.ExportSettings.FileName(Myparent.ExportFileType) = InfoFileName
            If Myparent.ExportFileType = FileType.CSV Then
                ResSett.ExportSettings.CSV_separator = CsvSeparatorSymbol
            End If
            ExportMultipleParts(Myparent, Myparent.ExportFileType)
            ' This reads the value just copied from the checkbox, so the box decides whether the
            ' file is shown afterwards.
            If ResSett.ExportSettings.OpenExportedFile Then
                StartFileExplorer(InfoFileName)
            End If
            Me.Close()
        Else
            ShowMsgBoxError(xb_Deklaracije.ResLang.GetString("msgbox119_ErrorNoSelectedFileForExport"))
        End If
    End Sub
#End Region
End Class
