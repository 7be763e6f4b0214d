''' <summary>
''' Holds the state of one measurement page: its settings from the MeasurementsPages table, a
''' register-read helper, measurement entries keyed by string, a graphic and a file recorder. The
''' constructor loads objPageInfo from the database first, then sets ReadNiz.MaxRegRead from the
''' DevGamas entry of the device type. objFileRecorder writes lines to an ASCII text file.
''' StartRecording must run before AddRecord, and StopRecording comes last; both toggle the shared
''' MyMeasurements.Recording flag, and I/O failures surface only through the ErrorRecording event.
''' </summary>
Public Class objMeasPage

    Public Info As objPageInfo
    Public ReadNiz As New objReadNiz(True)
    Public FileRecorder As New objFileRecorder()   ' Recording of measurement event in file
    Public Measurements As New Dictionary(Of String, objMeasurement)
    Public Graphics As objMeasGraphic
    Public Sub New(TypeOM As String, PageName As String, Baza As OleDb.OleDbConnection)
        Info = New objPageInfo(TypeOM, PageName, Baza)
        ReadNiz.MaxRegRead = MySMA.DevGamas(MySMA.Devices(TypeOM).Gama).MaxRegRead
    End Sub
End Class
Public Class objPageInfo
    Public TextTab As String
    Public Style As String
    Public GraphicStyle As String    ' Graphic Style (none, XYplot, Strip Chart)
    Public PopUp As String
    Public Flag As String
    Public PageName As String
    Public Cols As Byte
    Public GraphicSupported As Boolean
    Public RecorderSupported As Boolean
    Public LastIndex As Integer
    Public Sub New(TypeOM As String, newPageName As String, ByVal Baza As OleDb.OleDbConnection)

        PageName = newPageName
        ' OleDb binds "?" placeholders by position, so the parameters below must be added in this
        ' order; their names are ignored.
        Dim Komanda As New OleDb.OleDbCommand("SELECT * FROM MeasurementsPages WHERE TypeIdent=? And Page=? ORDER BY Index", Baza)
        Komanda.Parameters.AddWithValue("@TypeIdent", MySMA.Devices(TypeOM).MeasPage & "")
        Komanda.Parameters.AddWithValue("@Page", PageName & "")
        Dim DataReader As OleDb.OleDbDataReader = Komanda.ExecuteReader()
        DataReader.Read()
        ' TextTab comes from the options' page table, not from this query row.
        TextTab = MyOptions.MeasPages(PageName).TextTab
        Cols = CByte(DataReader("Cols"))
        Style = DataReader("Style")
        GraphicSupported = CBool(DataReader("Graphic"))
        ' Concatenating with "" turns a DBNull column into an empty string instead of failing the
        ' assignment.
        GraphicStyle = DataReader("GraphicStyle") & ""
        RecorderSupported = CBool(DataReader("Recorder"))
        PopUp = DataReader("PopUp") & ""
        Flag = DataReader("Flag") & ""
        DataReader.Close()
    End Sub
End Class
Public Class objMeasurement
    Public ReadIndex As Short
    Public NumOfReg As Short
    Public FixExponent As Short
    Public Group As Short
    Public Code As Short
    Public ColRowNo As Short
    Public Address As String
    Public TextValue As String
    Public TextValueNoPrefix As String
    Public TextUnit As String
    Public Text As String
    Public TextUnitCopy As String
    Public DecodeValue As String
    Public DecodeUnit As String
    Public Connect As String
    Public DecodeFlag As String
    Public ValueHex As String
    Public ResKey As String
    Public Color As Boolean
    Public Chart As Boolean
    Public Hidden As Boolean
    Public SaveToFile As Boolean
End Class
Public Class objFileRecorder

    Public Header As String    ' Header String
    Public DataRecord As String ' String za beleženje mgnovene vrednosti snimljene merjene velićine u fajl
    Public FileName As String    'Naziv fajla ...
    Public Recording As Boolean = False
    Public DataType As Byte
    ''' <summary>
    ''' Keyed by measurement group; True marks a group whose recorded values changed.
    ''' </summary>
    Public MeasGroups As New Dictionary(Of Short, Boolean) ' Flag sa vrijednosti True ako je bilo promjene snimljenih vrijednosti
    Private myFileStream As System.IO.FileStream
    Private myStreamWriter As System.IO.StreamWriter
    Public Event ErrorRecording()

    Public Sub StartRecording()
        On Error GoTo Err
        MyMeasurements.Recording = True
        ' Append mode keeps earlier sessions, and the blank line written next separates this
        ' session from them.
        myFileStream = New IO.FileStream(FileName, IO.FileMode.Append, IO.FileAccess.Write)
        ' ASCII encoding writes any non-ASCII character as "?".
        myStreamWriter = New IO.StreamWriter(myFileStream, New System.Text.ASCIIEncoding())
        myStreamWriter.WriteLine()
        Exit Sub
Err:
        RaiseEvent ErrorRecording()
    End Sub  ' Pocetak merenja 
    Public Sub AddRecord(AddHeader As Boolean)
        On Error GoTo Err
        ' The header is written only when the caller asks for it, and always before the data line.
        If AddHeader Then myStreamWriter.WriteLine(Header)
        myStreamWriter.WriteLine(DataRecord)
        Exit Sub
Err:
        RaiseEvent ErrorRecording()
    End Sub

    Public Sub StopRecording()
        ' Resume Next lets both closes run even if the writer or stream was never opened.
        On Error Resume Next
        MyMeasurements.Recording = False
        ' Lets pending UI messages run after the flag is cleared, before the file is closed.
        Application.DoEvents()
        myStreamWriter.Close()
        myFileStream.Close()
    End Sub
End Class
