''' <summary>
''' Export › PQDIF (objDataExport → objPqdifExporter → the writer its CreateObject makes) of a .dd2
''' recorder part, read back with the small IEEE 1159.3 reader below.
''' </summary>
Public Class PqdifTests

    ''' <summary>
    ''' The four record type tags, in the order the export test expects the records in the file:
    ''' container, data source, monitor settings, observation.
    ''' </summary>
    Private Shared ReadOnly tagContainer As New Guid("89738606-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecDataSource As New Guid("89738619-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecMonitorSettings As New Guid("b48d858c-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecObservation As New Guid("8973861a-f1c3-11cf-9d89-0080c72e70a3")
    ''' <summary>
    ''' Element tags kept as strings, the form that PqdElement.All and Find take and parse into a
    ''' Guid.
    ''' </summary>
    Private Const tagChannelDefns As String = "b48d858d-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagOneChannelDefn As String = "b48d858e-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagChannelName As String = "b48d8590-f5f5-11cf-9d89-0080c72e70a3"
    Private Const tagChannelInstances As String = "3d786f91-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagOneChannelInst As String = "3d786f92-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesInstances As String = "3d786f93-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagOneSeriesInstance As String = "3d786f94-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesValues As String = "3d786f99-f76e-11cf-9d89-0080c72e70a3"
    Private Const tagSeriesShareChannelIdx As String = "8973861f-f1c3-11cf-9d89-0080c72e70a3"

    ''' <summary>
    ''' Recorder A of the test .dd2 (U1, U2, U3 and f every hour, 96 records) exported as File ›
    ''' Export leaves it: one data source with the four channels, its monitor settings and one
    ''' observation holding the shared time axis and each channel's values.
    ''' </summary>
    <Fact>
    Public Sub PqdifExport_WritesTheRecorderChannelsAndValues()
        Dim Checked As String() = Nothing
        ' The callback gets the export dialog and records the Tag of each ticked part, so the test
        ' can tell which parts went into the file.
        ExportTests.ExportFromDialog(FileType.PQDif, Sub(Dialog) Checked = Dialog.lstPart.CheckedItems.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)).ToArray())

        ' Exactly one part is ticked, the one tagged 1.
        Assert.Equal({"1"}, Checked)
        Dim Records = ReadRecords(MyAnalyzes.InfoExport.FileName)
        ' ReadRecords follows the next-record links, so this also checks the order of the records
        ' in the file.
        Assert.Equal({tagContainer, tagRecDataSource, tagRecMonitorSettings, tagRecObservation}, Records.Select(Function(r) r.Key))
        ' Records(1) is the data source; its channel definitions collection holds one definition
        ' per channel, each with a NUL-trimmed name.
        Dim Names = Records(1).Value.Find(tagChannelDefns).All(tagOneChannelDefn).Select(Function(c) c.Find(tagChannelName).Text())
        Assert.Equal({"U1", "U2", "U3", "Frequency"}, Names)

        ' Records(3) is the observation; each channel instance becomes the list of its series
        ' instances, so Channels(c)(s) is series s of channel c.
        Dim Channels = Records(3).Value.Find(tagChannelInstances).All(tagOneChannelInst).Select(Function(c) c.Find(tagSeriesInstances).All(tagOneSeriesInstance)).ToList()
        Assert.Equal(4, Channels.Count)
        ' The first channel holds the time axis in seconds; the others share it.
        Assert.Equal(Enumerable.Range(0, 96).Select(Function(i) i * 3600.0), Channels(0)(0).Find(tagSeriesValues).Reals())
        ' Series 1 of channel 0 holds U1's own values: 230.0, 230.1 and so on, up to 239.5 for i =
        ' 95.
        Assert.Equal(Enumerable.Range(0, 96).Select(Function(i) 230.0 + i / 10), Channels(0)(1).Find(tagSeriesValues).Reals())
        ' Channel 1's first series holds no values, only the index 0 of the channel whose series
        ' it shares, which is the time axis.
        Assert.Equal(0, Channels(1)(0).Find(tagSeriesShareChannelIdx).UInt())
        Assert.Equal(Enumerable.Repeat(231.0, 96), Channels(1)(1).Find(tagSeriesValues).Reals())
        ' Channel 3 is Frequency, falling by 0.001 per record from 50.0 to 49.905.
        Assert.Equal(Enumerable.Range(0, 96).Select(Function(i) 50.0 - i / 1000), Channels(3)(1).Find(tagSeriesValues).Reals())
    End Sub

#Region "IEEE 1159.3 reader"

    ''' <summary>
    ''' An element read back from a record body: Kind 1 fills Items, and kinds 2 and 3 fill Value
    ''' with the raw value bytes.
    ''' </summary>
    Private Class PqdElement
        Public Tag As Guid
        Public Kind, PhysType As Byte
        Public Value As Byte()
        Public Items As New List(Of PqdElement)

        ''' <summary>
        ''' The items of this collection with the given tag, in file order; an empty list when none
        ''' match.
        ''' </summary>
        Public Function All(ByVal ItemTag As String) As List(Of PqdElement)
            Return Items.Where(Function(e) e.Tag = New Guid(ItemTag)).ToList()
        End Function

        Public Function Find(ByVal ItemTag As String) As PqdElement
            ' Single throws unless exactly one item has the tag, so a missing or doubled element
            ' fails the test here.
            Return All(ItemTag).Single()
        End Function

        Public Function Text() As String
            ' The writer stores text as UTF-8 with a closing NUL, which is trimmed off here.
            Return System.Text.Encoding.UTF8.GetString(Value).TrimEnd(ChrW(0))
        End Function

        Public Function UInt() As Integer
            ' Reads the first four bytes as an Int32, enough for the small indexes these tests
            ' compare.
            Return BitConverter.ToInt32(Value, 0)
        End Function

        Public Function Reals() As Double()
            ' One Double per 8 bytes: a vector of 96 reals has 768 value bytes and gives 96
            ' numbers.
            Return Enumerable.Range(0, Value.Length \ 8).Select(Function(i) BitConverter.ToDouble(Value, i * 8)).ToArray()
        End Function
    End Class

    ''' <summary>The records in file order, each its type tag and body, following the header links.</summary>
    Private Shared Function ReadRecords(ByVal FileName As String) As List(Of KeyValuePair(Of Guid, PqdElement))
        ' Each record is a header at Pos followed by its body; the first record starts at byte 0.
        Dim Bytes = IO.File.ReadAllBytes(FileName)
        Dim Records As New List(Of KeyValuePair(Of Guid, PqdElement))
        Dim Pos As Integer = 0
        Do
            ' Every header begins with the PQDIF record signature GUID, so a position that is not
            ' a header fails here.
            Assert.Equal(New Guid("4a111440-e49f-11cf-9900-505144494600"), New Guid(Bytes.Skip(Pos).Take(16).ToArray()))
            ' The body starts at Pos plus the header size stored at byte 32, and its length is
            ' stored at byte 36; with a 64-byte header the first body starts at byte 64.
            Dim Body = Bytes.Skip(Pos + BitConverter.ToInt32(Bytes, Pos + 32)).Take(BitConverter.ToInt32(Bytes, Pos + 36)).ToArray()
            ' The record type tag is at bytes 16 to 31 of the header, and the body is parsed as
            ' one collection starting at its byte 0.
            Records.Add(New KeyValuePair(Of Guid, PqdElement)(New Guid(Bytes.Skip(Pos + 16).Take(16).ToArray()), ReadCollection(Body, 0)))
            ' Byte 40 holds the absolute file position of the next record; 0, in the last record,
            ' ends the loop.
            Pos = BitConverter.ToInt32(Bytes, Pos + 40)
        Loop Until Pos = 0
        Return Records
    End Function

    Private Shared Function ReadCollection(ByVal Body As Byte(), ByVal Pos As Integer) As PqdElement
        ' Positions inside a collection count from the start of the body, so Pos and every link
        ' index Body directly.
        Dim Coll As New PqdElement With {.Kind = 1}
        ' A collection starts with its item count, then one 28-byte entry per item: a 16-byte tag,
        ' the kind at +16, the physical type at +17, the embedded flag at +18 and the 8-byte link
        ' field at +20; item 2's entry is at Pos + 60.
        For i As Integer = 0 To BitConverter.ToInt32(Body, Pos) - 1
            Dim At As Integer = Pos + 4 + 28 * i
            Dim e As New PqdElement With {.Tag = New Guid(Body.Skip(At).Take(16).ToArray()), .Kind = Body(At + 16), .PhysType = Body(At + 17)}
            ' An embedded scalar sits in the 8-byte link field; otherwise the field holds its position.
            Dim Link As Integer = If(Body(At + 18) = 1, At + 20, BitConverter.ToInt32(Body, At + 20))
            ' Bytes per value by physical type, as the writer numbers them: 10 char 1, 21 int 2,
            ' 41 real 8, 50 timestamp 12, 60 GUID 16, anything else 4.
            Dim Width As Integer = If(e.PhysType = 10, 1, If(e.PhysType = 21, 2, If(e.PhysType = 41, 8, If(e.PhysType = 50, 12, If(e.PhysType = 60, 16, 4)))))
            Select Case e.Kind
                ' A nested collection is read recursively from its link, and only its items are
                ' kept on this element.
                Case 1 : e.Items = ReadCollection(Body, Link).Items
                Case 2 : e.Value = Body.Skip(Link).Take(Width).ToArray()
                ' A vector stores its value count in 4 bytes before the values, so 96 reals take 4
                ' + 96 × 8 bytes starting at Link.
                Case 3 : e.Value = Body.Skip(Link + 4).Take(BitConverter.ToInt32(Body, Link) * Width).ToArray()
            End Select
            Coll.Items.Add(e)
        Next
        Return Coll
    End Function

#End Region

End Class
