Imports MiQen2.OleDb

''' <summary>
''' PQDIF export (objDataExport with FileType.PQDif → objPqdifExporter → the writer CreateObject
''' makes) of the recorder part of a .dd2 opened as the program opens one; the file is read back
''' with the small IEEE 1159.3 reader below.
''' </summary>
Public Class PqdifTests

    Private Shared ReadOnly tagContainer As New Guid("89738606-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecDataSource As New Guid("89738619-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecMonitorSettings As New Guid("b48d858c-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecObservation As New Guid("8973861a-f1c3-11cf-9d89-0080c72e70a3")
    Private Const tagChannelDefns As String = "b48d858d-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagOneChannelDefn As String = "b48d858e-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagChannelName As String = "b48d8590-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagQuantityMeasuredID As String = "c690e872-f755-11cf-9d89-0080c72e70a3"
    Private Const tagChannelInstances As String = "3d786f91-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagOneChannelInst As String = "3d786f92-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagChannelDefnIdx As String = "b48d858f-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesInstances As String = "3d786f93-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagOneSeriesInstance As String = "3d786f94-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesValues As String = "3d786f99-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesShareChannelIdx As String = "8973861f-f1c3-11cf-9d89-0080c72e70a3"

    ''' <summary>
    ''' An MX350 .dd2 whose recorder A holds U1 and I1 (codes 1 and 4, average) every 15 minutes,
    ''' written with the program's CreateDatabase and opened as OpenDataFile opens it.
    ''' </summary>
    Private Shared Sub OpenRecorderFile(ByVal Folder As String)
        StartupTests.LoadOnce()
        If MySMA.PqdifTagIDs Is Nothing Then MySMA.PqdifTagIDs = New objPqdifTagIDs()
        Dim FileName As String = IO.Path.Combine(Folder, "Recorder.dd2")
        Assert.True(BazaDevices.CreateDatabase("MX350", FileName, True, True, #3/1/2024 12:00:00 PM#))
        Using Db As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
            Db.Open()
            For Each Statement In {"INSERT INTO [Setting] VALUES ('I_SoftVer','0069')", "INSERT INTO [Setting] VALUES ('M_Count_A','0002')",
                             "INSERT INTO [Setting] VALUES ('M_Time_A','000F')", "INSERT INTO [Setting] VALUES ('M_Rec_A1','00010004')",
                             "INSERT INTO [Setting] VALUES ('M_Rec_A2','00040004')",
                             "CREATE TABLE [RecordsA] ([T_Stamp] SMALLDATETIME, [Record1] DOUBLE, [Record2] DOUBLE)",
                             "INSERT INTO [RecordsA] VALUES (#03/01/2024 10:00:00#, 230.5, 231.5)",
                             "INSERT INTO [RecordsA] VALUES (#03/01/2024 10:15:00#, 229.25, 232.25)",
                             "INSERT INTO [RecordsA] VALUES (#03/01/2024 10:30:00#, 228, 233)"}
                Call New OleDbCommand(Statement, Db).ExecuteNonQuery()
            Next
        End Using
        ' OpenDataFile's steps for a recorder part, without its windows and messages.
        MyAnalyzes.Parts.Clear()
        MyAnalyzes.TypeOM = "MX350"
        MyAnalyzes.MemoryType = MySMA.Devices("MX350").Memory
        MyAnalyzes.DbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
        MyAnalyzes.DbConnection.Open()
        MyAnalyzes.MemorySett.ReadSettingsFromDatabase(MyAnalyzes.DbConnection, "MX350", "Memory", Decode_SoftVer(&H69))
        MyAnalyzes.DateFunctions = New objDateFunctions(MyAnalyzes.MemoryType, Year(Now))
        Dim Part As New clsMemoryPart(MyAnalyzes, "1", 1, 0, 0, 0, CInt(MyAnalyzes.MemorySett.Settings("M_Time_A").Text), 0, 0, 0, 0, False)
        MyAnalyzes.Parts.Add("1", Part)
        Part.GetRecordedParameters()
        Part.ReportInfo = New objReportPartInfo(Part.TableName, Part.PartType, MyAnalyzes.DbConnection)
        MyAnalyzes.DbConnection.Close()
        MyAnalyzes.FileName = FileName
    End Sub

    <Fact>
    Public Sub PqdifExport_WritesTheRecorderChannelsAndValues()
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "pqdif-" & Guid.NewGuid().ToString("N"))).FullName
        OpenRecorderFile(Folder)
        Dim Part As clsMemoryPart = MyAnalyzes.Parts("1")
        Part.CheckedForExport = True
        With MyAnalyzes.InfoExport
            .FileType = FileType.PQDif
            .FileName = IO.Path.Combine(Folder, "Recorder.pqd")
            .StartDate = #3/1/2024#
            .EndDate = #3/1/2024#
        End With

        Call New objDataExport(MyAnalyzes, False).Export()

        Dim Records = ReadRecords(MyAnalyzes.InfoExport.FileName)
        Assert.Equal({tagContainer, tagRecDataSource, tagRecMonitorSettings, tagRecObservation}, Records.Select(Function(r) r.Key))
        Dim Names = Records.Single(Function(r) r.Key = tagRecDataSource).Value.Find(tagChannelDefns).All(tagOneChannelDefn).Select(Function(c) c.Find(tagChannelName).Text()).ToList()
        Assert.Equal({"U1", "I1"}, Names)

        Dim Channels = Records.Single(Function(r) r.Key = tagRecObservation).Value.Find(tagChannelInstances).All(tagOneChannelInst)
        Assert.Equal(2, Channels.Count)
        ' Each channel holds the shared time axis (seconds) and the part's column.
        Dim First = Channels(0).Find(tagSeriesInstances).All(tagOneSeriesInstance)
        Assert.Equal({0.0, 900.0, 1800.0}, First(0).Find(tagSeriesValues).Reals())
        Assert.Equal({230.5, 229.25, 228.0}, First(1).Find(tagSeriesValues).Reals())
        Dim Second = Channels(1).Find(tagSeriesInstances).All(tagOneSeriesInstance)
        Assert.Equal(0, Second(0).Find(tagSeriesShareChannelIdx).UInt())
        Assert.Equal({231.5, 232.25, 233.0}, Second(1).Find(tagSeriesValues).Reals())
        IO.Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Without a file name the writer makes no container, and the exporter raises before anything
    ''' is written.
    ''' </summary>
    <Fact>
    Public Sub PqdifExporter_RaisesWhenTheContainerCannotBeMade()
        Dim Memory As New clsMemory
        Memory.InfoExport.FileName = ""
        Dim Number As Integer = 0
        Try
            Dim Exporter As New objPqdifExporter(Memory)
        Catch ex As Exception
            Number = Err.Number
        End Try
        Assert.Equal(-1, Number)
    End Sub

#Region "IEEE 1159.3 reader"

    Private Class PqdElement
        Public Tag As Guid
        Public Kind, PhysType As Byte
        Public Value As Byte()
        Public Items As New List(Of PqdElement)

        Public Function All(ByVal ItemTag As String) As List(Of PqdElement)
            Return Items.Where(Function(e) e.Tag = New Guid(ItemTag)).ToList()
        End Function

        Public Function Find(ByVal ItemTag As String) As PqdElement
            Return All(ItemTag).Single()
        End Function

        Public Function Text() As String
            Return System.Text.Encoding.UTF8.GetString(Value).TrimEnd(ChrW(0))
        End Function

        Public Function UInt() As Integer
            Return BitConverter.ToInt32(Value, 0)
        End Function

        Public Function Reals() As Double()
            Return Enumerable.Range(0, Value.Length \ 8).Select(Function(i) BitConverter.ToDouble(Value, i * 8)).ToArray()
        End Function
    End Class

    ''' <summary>The records in file order, each its type tag and body, following the header links.</summary>
    Private Shared Function ReadRecords(ByVal FileName As String) As List(Of KeyValuePair(Of Guid, PqdElement))
        Dim Bytes = IO.File.ReadAllBytes(FileName)
        Dim Records As New List(Of KeyValuePair(Of Guid, PqdElement))
        Dim Pos As Integer = 0
        Do
            Assert.Equal(New Guid("4a111440-e49f-11cf-9900-505144494600"), New Guid(Bytes.Skip(Pos).Take(16).ToArray()))
            Dim Body = Bytes.Skip(Pos + BitConverter.ToInt32(Bytes, Pos + 32)).Take(BitConverter.ToInt32(Bytes, Pos + 36)).ToArray()
            Records.Add(New KeyValuePair(Of Guid, PqdElement)(New Guid(Bytes.Skip(Pos + 16).Take(16).ToArray()), ReadCollection(Body, 0)))
            Pos = BitConverter.ToInt32(Bytes, Pos + 40)
        Loop Until Pos = 0
        Return Records
    End Function

    Private Shared Function ReadCollection(ByVal Body As Byte(), ByVal Pos As Integer) As PqdElement
        Dim Coll As New PqdElement With {.Kind = 1}
        For i As Integer = 0 To BitConverter.ToInt32(Body, Pos) - 1
            Dim At As Integer = Pos + 4 + 28 * i
            Dim e As New PqdElement With {.Tag = New Guid(Body.Skip(At).Take(16).ToArray()), .Kind = Body(At + 16), .PhysType = Body(At + 17)}
            ' An embedded scalar sits in the 8-byte link field; otherwise the field holds its position.
            Dim Link As Integer = If(Body(At + 18) = 1, At + 20, BitConverter.ToInt32(Body, At + 20))
            Dim Width As Integer = If(e.PhysType = 10, 1, If(e.PhysType = 21, 2, If(e.PhysType = 41, 8, If(e.PhysType = 50, 12, If(e.PhysType = 60, 16, 4)))))
            Select Case e.Kind
                Case 1 : e.Items = ReadCollection(Body, Link).Items
                Case 2 : e.Value = Body.Skip(Link).Take(Width).ToArray()
                Case 3 : e.Value = Body.Skip(Link + 4).Take(BitConverter.ToInt32(Body, Link) * Width).ToArray()
            End Select
            Coll.Items.Add(e)
        Next
        Return Coll
    End Function

#End Region

End Class
