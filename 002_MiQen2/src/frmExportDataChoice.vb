''' <summary>
''' The export-data choice window that frmExportData belongs to: it holds the chosen file type.
''' Nothing in the program opens it yet.
''' </summary>
Public Class frmExportDataChoice
    Inherits Form
    Public ExportFileType As FileType
End Class

Public Class clsGeo
End Class

''' <summary>
''' Controls of the export dialog: the standard ones with the colours and defaults its designer sets.
''' </summary>
Public Class cMyTextBox
    Inherits TextBox
    Public Property BorderColor As Color
    Public Property HighlightBackColor As Color
    Public Property DefaultText As String
End Class

Public Class cMyComboBox
    Inherits ComboBox
    Public Property BorderColor As Color
    Public Property HighlightBackColor As Color
    Public Property DefaultText As String
End Class

Public Class cMyCheckBox
    Inherits CheckBox
    Public Property BorderColor As Color
    Public Property HighlightBackColor As Color
    Public Property DefaultChecked As Boolean

    ' True puts the text before the box.
    Public Sub CheckBoxTextBeforeEnabled(ByVal Enabled As Boolean)
        CheckAlign = If(Enabled, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        TextAlign = If(Enabled, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight)
    End Sub
End Class

''' <summary>
''' The export dialog's remembered settings, kept in the registry under Export.
''' </summary>
Public Module ResSett
    Public ExportSettings As New objExportSettings

    Public Class objExportSettings
        Public Property OpenExportedFile As Boolean
            Get
                Return My.Computer.Registry.GetValue(MyApp.RegKey & "\Export", "OpenExportedFile", "True") = "True"
            End Get
            Set(ByVal value As Boolean)
                My.Computer.Registry.SetValue(MyApp.RegKey & "\Export", "OpenExportedFile", CStr(value))
            End Set
        End Property

        Public Property CSV_separator As String
            Get
                Return My.Computer.Registry.GetValue(MyApp.RegKey & "\Export", "CSV_separator", ComaSeparator)
            End Get
            Set(ByVal value As String)
                My.Computer.Registry.SetValue(MyApp.RegKey & "\Export", "CSV_separator", value)
            End Set
        End Property

        Public Property FileName(ByVal ExportFileType As FileType) As String
            Get
                Return My.Computer.Registry.GetValue(MyApp.RegKey & "\Export", "FileName" & CInt(ExportFileType), "")
            End Get
            Set(ByVal value As String)
                My.Computer.Registry.SetValue(MyApp.RegKey & "\Export", "FileName" & CInt(ExportFileType), value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Exports the opened data file's parts checked for export to the remembered file of that type.
    ''' </summary>
    Public Sub ExportMultipleParts(ByVal Parent As frmExportDataChoice, ByVal ExportFileType As FileType)
        MyAnalyzes.InfoExport.FileType = ExportFileType
        MyAnalyzes.InfoExport.FileName = ExportSettings.FileName(ExportFileType)
        Dim ExportClass As New objDataExport(MyAnalyzes, ExportSettings.OpenExportedFile)
        ExportClass.Export()
    End Sub

    Public Function RetSaveFileDialog(ByVal ExportFileType As FileType, ByVal FileName As String) As SaveFileDialog
        Dim Dialog As New SaveFileDialog
        Select Case ExportFileType
            Case FileType.CSV : Dialog.Filter = "CSV (*.csv)|*.csv"
            Case FileType.Excel : Dialog.Filter = "Excel (*.xlsx)|*.xlsx"
            Case FileType.DD2 : Dialog.Filter = MyApp.Name & " (*.dd2)|*.dd2"
            Case FileType.PQDif : Dialog.Filter = "PQDIF (*.pqd)|*.pqd"
        End Select
        Dialog.FileName = FileName
        Return Dialog
    End Function

    ' Opens the folder of the file in the desktop's file manager.
    Public Sub StartFileExplorer(ByVal FileName As String)
        On Error Resume Next
        Process.Start(IO.Path.GetDirectoryName(FileName))
    End Sub

    Public Sub ShowMsgBoxError(ByVal Text As String)
        MsgBox(Text, MsgBoxStyle.Critical, MyApp.Name)
    End Sub
End Module
