' Stand-in for the PQDIF writer COM component that objPqdifExporter (objPqdif.vb) makes with
' CreateObject(<its ProgID>); there is no COM under Mono. Mono's Microsoft.VisualBasic CreateObject
' looks through the program's assemblies for a class whose ProgId attribute (or, lacking one, full
' name) equals the ProgID, so the unchanged call makes this class. One object serves both
' interfaces the code uses: PqdExpMiLib.IPQDIFLogical builds the records in memory (container,
' data source with channel and series definitions, monitor settings, observations with series data
' and shared series) and PqdExpMiLib.PQDCOM4 writes them on WriteNew as an IEEE 1159.3 (PQDIF)
' file: uncompressed records, each a 64-byte header (record signature, record type tag, header
' and body size, position of the next record, Adler-32 of the body) and a body of tagged
' collections, scalars and vectors.
' Only the members objPqdif.vb calls. RecordCreate* inserts a record at the given index of the file
' and returns that index; RecordRequest* gives a handle to the record at an index, which the other
' calls take until it is released. Definitions, channels and series are numbered from 0 in their
' record. A call with an unknown handle or index returns -1, as does a failed write.

Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Iskra.PqdExpMi.1")>
Public Class PqdifWriter
    Implements PqdExpMiLib.IPQDIFLogical, PqdExpMiLib.PQDCOM4

    ' Physical types and element kinds of IEEE 1159.3
    Private Const Bool4 As Byte = 3, Char1 As Byte = 10, Int2 As Byte = 21, UInt4 As Byte = 32, Real8 As Byte = 41, Stamp As Byte = 50, GuidType As Byte = 60
    Private Const KindCollection As Byte = 1, KindScalar As Byte = 2, KindVector As Byte = 3

    Private Shared ReadOnly Signature As New Guid("4a111440-e49f-11cf-9900-505144494600")
    Private Shared ReadOnly tagContainer As New Guid("89738606-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecDataSource As New Guid("89738619-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecMonitorSettings As New Guid("b48d858c-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagRecObservation As New Guid("8973861a-f1c3-11cf-9d89-0080c72e70a3")
    ' Container
    Private Shared ReadOnly tagVersionInfo As New Guid("89738607-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagFileName As New Guid("89738608-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagCreation As New Guid("89738609-f1c3-11cf-9d89-0080c72e70a3")
    ' Data source
    Private Shared ReadOnly tagDataSourceTypeID As New Guid("b48d8581-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagVendorID As New Guid("b48d8582-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagEquipmentID As New Guid("b48d8583-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSerialNumberDS As New Guid("b48d8585-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagVersionDS As New Guid("b48d8586-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagNameDS As New Guid("b48d8587-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOwnerDS As New Guid("b48d8588-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagLocationDS As New Guid("b48d8589-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTimeZoneDS As New Guid("b48d858a-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagEffective As New Guid("62f28183-f9c4-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelDefns As New Guid("b48d858d-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOneChannelDefn As New Guid("b48d858e-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelName As New Guid("b48d8590-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagPhaseID As New Guid("b48d8591-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagQuantityTypeID As New Guid("b48d8592-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagGroupName As New Guid("b48d8594-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagQuantityMeasuredID As New Guid("c690e872-f755-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesDefns As New Guid("b48d8598-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOneSeriesDefn As New Guid("b48d859a-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagValueTypeID As New Guid("b48d859c-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagQuantityUnitsID As New Guid("b48d859b-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagQuantityCharacteristicID As New Guid("3d786f9e-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagStorageMethodID As New Guid("b48d85a1-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesNominalQuantity As New Guid("0fa118c8-cb4a-11d2-b30b-fe25cb9a1760")
    ' Monitor settings
    Private Shared ReadOnly tagTimeInstalled As New Guid("3d786f85-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagUseCalibration As New Guid("62f28180-f9c4-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagUseTransducer As New Guid("62f28181-f9c4-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelSettingsArray As New Guid("62f28182-f9c4-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOneChannelSetting As New Guid("3d786f9a-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelDefnIdx As New Guid("b48d858f-f5f5-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTriggerTypeID As New Guid("62f28184-f9c4-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagNominalFrequency As New Guid("0fa118c3-cb4a-11d2-b30b-fe25cb9a1760")
    ' Observation
    Private Shared ReadOnly tagObservationName As New Guid("3d786f8a-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTimeCreate As New Guid("3d786f8b-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTimeStart As New Guid("3d786f8c-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTriggerMethodID As New Guid("3d786f8d-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagTimeTriggered As New Guid("3d786f8e-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelTriggerIdx As New Guid("3d786f8f-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelInstances As New Guid("3d786f91-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOneChannelInst As New Guid("3d786f92-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagChannelGroupID As New Guid("f90de218-e67b-4cf1-a295-b021a2d46767")
    Private Shared ReadOnly tagChannelFrequency As New Guid("2747d442-2bd0-11d2-ae42-0060083a2628")
    Private Shared ReadOnly tagSeriesInstances As New Guid("3d786f93-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagOneSeriesInstance As New Guid("3d786f94-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesBaseQuantity As New Guid("3d786f95-f76e-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesShareChannelIdx As New Guid("8973861f-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesShareSeriesIdx As New Guid("89738620-f1c3-11cf-9d89-0080c72e70a3")
    Private Shared ReadOnly tagSeriesValues As New Guid("3d786f99-f76e-11cf-9d89-0080c72e70a3")

    ''' <summary>
    ''' One element of a record: a collection of Items, or a scalar or vector whose Value holds the
    ''' little-endian bytes (Count values for a vector). A record is a collection tagged with its
    ''' record type.
    ''' </summary>
    Private Class Element
        Public Tag As Guid
        Public Kind, PhysType As Byte
        Public Count As Integer
        Public Value As Byte()
        Public Items As New List(Of Element)

        ''' <summary>The Index-th item tagged Tag, or Nothing.</summary>
        Public Function Item(ByVal ItemTag As Guid, ByVal Index As Integer) As Element
            Dim Found = Items.Where(Function(e) e.Tag = ItemTag).ToList()
            If Index < 0 OrElse Index >= Found.Count Then Return Nothing
            Return Found(Index)
        End Function

        ''' <summary>Appends a collection to the one tagged Parent and returns its index there.</summary>
        Public Function Append(ByVal Parent As Guid, ByVal NewItem As Element) As Integer
            Dim List = Item(Parent, 0)
            List.Items.Add(NewItem)
            Return List.Items.Count - 1
        End Function

        ''' <summary>Sets a scalar or vector, replacing one with the same tag.</summary>
        Public Sub Put(ByVal ItemTag As Guid, ByVal ItemType As Byte, ByVal Bytes As Byte(), Optional ByVal VectorCount As Integer = -1)
            Items.RemoveAll(Function(e) e.Tag = ItemTag)
            Items.Add(New Element With {.Tag = ItemTag, .Kind = If(VectorCount < 0, KindScalar, KindVector), .PhysType = ItemType, .Value = Bytes, .Count = VectorCount})
        End Sub

        Public Sub PutText(ByVal ItemTag As Guid, ByVal Text As String)
            If Text <> "" Then Put(ItemTag, Char1, System.Text.Encoding.UTF8.GetBytes(Text & ChrW(0)), System.Text.Encoding.UTF8.GetByteCount(Text) + 1)
        End Sub

        Public Sub PutUInt4(ByVal ItemTag As Guid, ByVal Value As Integer)
            Put(ItemTag, UInt4, BitConverter.GetBytes(Value))
        End Sub

        Public Sub PutReal8(ByVal ItemTag As Guid, ByVal Value As Double)
            Put(ItemTag, Real8, BitConverter.GetBytes(Value))
        End Sub

        ''' <summary>Days since 30 Dec 1899 (the standard's day count from 1 Jan 1900) and seconds of the day.</summary>
        Public Sub PutStamp(ByVal ItemTag As Guid, ByVal Value As Date)
            Put(ItemTag, Stamp, BitConverter.GetBytes(CUInt((Value.Date - #12/30/1899#).Days)).Concat(BitConverter.GetBytes(Value.TimeOfDay.TotalSeconds)).ToArray())
        End Sub

        ''' <summary>A GUID given as the code's four-Integer arrays (its 16 bytes in order); Nothing sets none.</summary>
        Public Sub PutGuid(ByVal ItemTag As Guid, ByVal Value As Object)
            If Value Is Nothing Then Exit Sub
            Dim Bytes As New List(Of Byte)
            For Each Part In CType(Value, Array)
                Bytes.AddRange(BitConverter.GetBytes(CInt(Part)))
            Next
            Put(ItemTag, GuidType, Bytes.ToArray())
        End Sub

        Public Function AddCollection(ByVal ItemTag As Guid) As Element
            Dim NewItem As New Element With {.Tag = ItemTag, .Kind = KindCollection}
            Items.Add(NewItem)
            Return NewItem
        End Function
    End Class

    Private Records As New List(Of Element)
    Private Requested As New Dictionary(Of Integer, Element)
    Private LastHandle As Integer

#Region "Records"

    Private Function Insert(ByVal Index As Integer, ByVal RecordType As Guid) As Element
        If Index < 0 OrElse Index > Records.Count Then Return Nothing
        Dim NewRecord As New Element With {.Tag = RecordType, .Kind = KindCollection}
        Records.Insert(Index, NewRecord)
        Return NewRecord
    End Function

    Private Function Request(ByVal Index As Integer, ByVal RecordType As Guid, ByRef Handle As Integer) As Integer
        If Index < 0 OrElse Index >= Records.Count OrElse Records(Index).Tag <> RecordType Then Return -1
        LastHandle += 1
        Requested.Add(LastHandle, Records(Index))
        Handle = LastHandle
        Return 0
    End Function

    ''' <summary>The record a handle names, if it is of that type.</summary>
    Private Function Held(ByVal Handle As Integer, ByVal RecordType As Guid) As Element
        If Not Requested.ContainsKey(Handle) OrElse Requested(Handle).Tag <> RecordType Then Return Nothing
        Return Requested(Handle)
    End Function

    Private Function Release(ByVal Handle As Integer) As Integer
        Return If(Requested.Remove(Handle), 0, -1)
    End Function

    Public Function RecordCreateContainer3(ByVal bstrFileName As String, ByVal dtCreate As Date, ByVal ulMajor As Integer, ByVal ulMinor As Integer, ByVal ulCompatMajor As Integer, ByVal ulCompatMinor As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordCreateContainer3
        ' The file name is a required element of the container.
        If bstrFileName = "" Then Return -1
        Dim Container = Insert(0, tagContainer)
        Container.Put(tagVersionInfo, UInt4, {ulMajor, ulMinor, ulCompatMajor, ulCompatMinor}.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray(), 4)
        Container.PutText(tagFileName, bstrFileName)
        Container.PutStamp(tagCreation, dtCreate)
        Return 0
    End Function

    Public Function RecordCreateDataSource2(ByVal indexInsert As Integer, ByRef idDataSourceType As Object, ByRef idVendor As Object, ByRef idEquipment As Object, ByVal serialNumberDS As String, ByVal versionDS As String, ByVal nameDS As String, ByVal ownerDS As String, ByVal locationDS As String, ByVal timeZoneDS As String) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordCreateDataSource2
        Dim DataSource = Insert(indexInsert, tagRecDataSource)
        If DataSource Is Nothing Then Return -1
        DataSource.PutGuid(tagDataSourceTypeID, idDataSourceType)
        DataSource.PutGuid(tagVendorID, idVendor)
        DataSource.PutGuid(tagEquipmentID, idEquipment)
        DataSource.PutText(tagSerialNumberDS, serialNumberDS)
        DataSource.PutText(tagVersionDS, versionDS)
        DataSource.PutText(tagNameDS, nameDS)
        DataSource.PutText(tagOwnerDS, ownerDS)
        DataSource.PutText(tagLocationDS, locationDS)
        DataSource.PutText(tagTimeZoneDS, timeZoneDS)
        DataSource.AddCollection(tagChannelDefns)
        Return indexInsert
    End Function

    Public Function RecordCreateSettings2(ByVal indexInsert As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordCreateSettings2
        Dim Settings = Insert(indexInsert, tagRecMonitorSettings)
        If Settings Is Nothing Then Return -1
        Settings.AddCollection(tagChannelSettingsArray)
        Return indexInsert
    End Function

    Public Function RecordCreateObservation2(ByVal indexInsert As Integer, ByVal name As String, ByVal timeCreate As Date, ByVal timeStart As Date, ByVal idTriggerMethod As Integer, ByVal timeTriggered As Date, ByRef aidxChannelTrigger As Object) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordCreateObservation2
        Dim Observation = Insert(indexInsert, tagRecObservation)
        If Observation Is Nothing Then Return -1
        Observation.PutText(tagObservationName, name)
        Observation.PutStamp(tagTimeCreate, timeCreate)
        Observation.PutStamp(tagTimeStart, timeStart)
        Observation.PutUInt4(tagTriggerMethodID, idTriggerMethod)
        Observation.PutStamp(tagTimeTriggered, timeTriggered)
        If aidxChannelTrigger IsNot Nothing Then
            Dim Indexes = CType(aidxChannelTrigger, Array).Cast(Of Object)().Select(Function(i) CInt(i)).ToArray()
            Observation.Put(tagChannelTriggerIdx, UInt4, Indexes.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray(), Indexes.Length)
        End If
        Observation.AddCollection(tagChannelInstances)
        Return indexInsert
    End Function

    Public Function RecordRequestDataSource2(ByVal index As Integer, ByRef pRecordDS As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordRequestDataSource2
        Return Request(index, tagRecDataSource, pRecordDS)
    End Function

    Public Function RecordRequestSettings2(ByVal idxRecord As Integer, ByRef pRecordSettings As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordRequestSettings2
        Return Request(idxRecord, tagRecMonitorSettings, pRecordSettings)
    End Function

    Public Function RecordRequestObservation2(ByVal index As Integer, ByRef pRecordObserv As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordRequestObservation2
        Return Request(index, tagRecObservation, pRecordObserv)
    End Function

    Public Function RecordReleaseDataSource2(ByVal pRecordDS As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordReleaseDataSource2
        Return Release(pRecordDS)
    End Function

    Public Function RecordReleaseObservation2(ByVal pRecordObserv As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.RecordReleaseObservation2
        Return Release(pRecordObserv)
    End Function

#End Region

#Region "Data source"

    Public Function DataSourceSetEffective(ByVal pRecordSettings As Integer, ByVal dtVal As Date) As Integer Implements PqdExpMiLib.IPQDIFLogical.DataSourceSetEffective
        Dim DataSource = Held(pRecordSettings, tagRecDataSource)
        If DataSource Is Nothing Then Return -1
        DataSource.PutStamp(tagEffective, dtVal)
        Return 0
    End Function

    Public Function DataSourceAddChannelDefn3(ByVal pRecordDS As Integer, ByVal name As String, ByVal idPhase As Integer, ByVal idQM As Integer, ByRef idQuantityType As Object, ByVal groupName As String) As Integer Implements PqdExpMiLib.IPQDIFLogical.DataSourceAddChannelDefn3
        Dim DataSource = Held(pRecordDS, tagRecDataSource)
        If DataSource Is Nothing Then Return -1
        Dim Channel As New Element With {.Tag = tagOneChannelDefn, .Kind = KindCollection}
        Channel.PutText(tagChannelName, name)
        Channel.PutUInt4(tagPhaseID, idPhase)
        Channel.PutUInt4(tagQuantityMeasuredID, idQM)
        Channel.PutGuid(tagQuantityTypeID, idQuantityType)
        Channel.PutText(tagGroupName, groupName)
        Channel.AddCollection(tagSeriesDefns)
        Return DataSource.Append(tagChannelDefns, Channel)
    End Function

    Public Function DataSourceAddSeriesDefn2(ByVal pRecordDS As Integer, ByVal idxChannelDefn As Integer, ByVal idQuantityUnits As Integer, ByRef idValueType As Object, ByRef idCharacteristicType As Object, ByVal idStorageMethod As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.DataSourceAddSeriesDefn2
        Dim Channel = Held(pRecordDS, tagRecDataSource)?.Item(tagChannelDefns, 0).Item(tagOneChannelDefn, idxChannelDefn)
        If Channel Is Nothing Then Return -1
        Dim Series As New Element With {.Tag = tagOneSeriesDefn, .Kind = KindCollection}
        Series.PutGuid(tagValueTypeID, idValueType)
        Series.PutUInt4(tagQuantityUnitsID, idQuantityUnits)
        Series.PutGuid(tagQuantityCharacteristicID, idCharacteristicType)
        Series.PutUInt4(tagStorageMethodID, idStorageMethod)
        Return Channel.Append(tagSeriesDefns, Series)
    End Function

    Public Function DataSourceSetSeriesDefnNominal(ByVal pRecordObserv As Integer, ByVal idxChannel As Integer, ByVal idxSeries As Integer, ByVal value As Double) As Integer Implements PqdExpMiLib.IPQDIFLogical.DataSourceSetSeriesDefnNominal
        Dim Series = Held(pRecordObserv, tagRecDataSource)?.Item(tagChannelDefns, 0).Item(tagOneChannelDefn, idxChannel)?.Item(tagSeriesDefns, 0).Item(tagOneSeriesDefn, idxSeries)
        If Series Is Nothing Then Return -1
        Series.PutReal8(tagSeriesNominalQuantity, value)
        Return 0
    End Function

#End Region

#Region "Monitor settings"

    Private Function SetSetting(ByVal Handle As Integer, ByVal ItemTag As Guid, ByVal ItemType As Byte, ByVal Bytes As Byte()) As Integer
        Dim Settings = Held(Handle, tagRecMonitorSettings)
        If Settings Is Nothing Then Return -1
        Settings.Put(ItemTag, ItemType, Bytes)
        Return 0
    End Function

    Private Function SetSettingStamp(ByVal Handle As Integer, ByVal ItemTag As Guid, ByVal Value As Date) As Integer
        Dim Settings = Held(Handle, tagRecMonitorSettings)
        If Settings Is Nothing Then Return -1
        Settings.PutStamp(ItemTag, Value)
        Return 0
    End Function

    Public Function SettingsSetEffective(ByVal pRecordSettings As Integer, ByVal dtVal As Date) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsSetEffective
        Return SetSettingStamp(pRecordSettings, tagEffective, dtVal)
    End Function

    Public Function SettingsSetInstalled(ByVal pRecordSettings As Integer, ByVal dtVal As Date) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsSetInstalled
        Return SetSettingStamp(pRecordSettings, tagTimeInstalled, dtVal)
    End Function

    Public Function SettingsSetUseCalibration(ByVal pRecordSettings As Integer, ByVal bVal As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsSetUseCalibration
        Return SetSetting(pRecordSettings, tagUseCalibration, Bool4, BitConverter.GetBytes(bVal))
    End Function

    Public Function SettingsSetUseTransducer(ByVal pRecordSettings As Integer, ByVal bVal As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsSetUseTransducer
        Return SetSetting(pRecordSettings, tagUseTransducer, Bool4, BitConverter.GetBytes(bVal))
    End Function

    Public Function SettingsSetNominalFrequency(ByVal pRecordSettings As Integer, ByVal dVal As Double) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsSetNominalFrequency
        Return SetSetting(pRecordSettings, tagNominalFrequency, Real8, BitConverter.GetBytes(dVal))
    End Function

    Public Function SettingsAddChannel2(ByVal pRecordSettings As Integer, ByVal idxChannelDefn As Integer, ByVal idTriggerType As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.SettingsAddChannel2
        Dim Settings = Held(pRecordSettings, tagRecMonitorSettings)
        If Settings Is Nothing Then Return -1
        Dim Channel As New Element With {.Tag = tagOneChannelSetting, .Kind = KindCollection}
        Channel.PutUInt4(tagChannelDefnIdx, idxChannelDefn)
        Channel.PutUInt4(tagTriggerTypeID, idTriggerType)
        Return Settings.Append(tagChannelSettingsArray, Channel)
    End Function

#End Region

#Region "Observation"

    Public Function ObservationAddChannel2(ByVal pRecordObs As Integer, ByVal idxChannelDefn As Integer, ByVal channelGroupID As Short, ByVal channelFrequency As Double) As Integer Implements PqdExpMiLib.IPQDIFLogical.ObservationAddChannel2
        Dim Observation = Held(pRecordObs, tagRecObservation)
        If Observation Is Nothing Then Return -1
        Dim Channel As New Element With {.Tag = tagOneChannelInst, .Kind = KindCollection}
        Channel.PutUInt4(tagChannelDefnIdx, idxChannelDefn)
        ' Zero group and frequency mean a channel that is not one harmonic or frequency.
        If channelGroupID <> 0 Then Channel.Put(tagChannelGroupID, Int2, BitConverter.GetBytes(channelGroupID))
        If channelFrequency <> 0 Then Channel.PutReal8(tagChannelFrequency, channelFrequency)
        Channel.AddCollection(tagSeriesInstances)
        Return Observation.Append(tagChannelInstances, Channel)
    End Function

    Private Function AddSeries(ByVal Handle As Integer, ByVal idxChannel As Integer, ByVal Series As Element) As Integer
        Dim Channel = Held(Handle, tagRecObservation)?.Item(tagChannelInstances, 0).Item(tagOneChannelInst, idxChannel)
        If Channel Is Nothing Then Return -1
        Return Channel.Append(tagSeriesInstances, Series)
    End Function

    Public Function ObservationAddSeriesData(ByVal pRecObs As Integer, ByVal idxChannel As Integer, ByRef aValues As Object) As Integer Implements PqdExpMiLib.IPQDIFLogical.ObservationAddSeriesData
        Dim Values = CType(aValues, Array).Cast(Of Object)().Select(Function(v) CDbl(v)).ToArray()
        Dim Series As New Element With {.Tag = tagOneSeriesInstance, .Kind = KindCollection}
        Series.Put(tagSeriesValues, Real8, Values.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray(), Values.Length)
        Return AddSeries(pRecObs, idxChannel, Series)
    End Function

    Public Function ObservationAddSeriesShared(ByVal pRecObs As Integer, ByVal idxChannel As Integer, ByVal idxChannelShared As Integer, ByVal idxSeriesShared As Integer) As Integer Implements PqdExpMiLib.IPQDIFLogical.ObservationAddSeriesShared
        Dim Series As New Element With {.Tag = tagOneSeriesInstance, .Kind = KindCollection}
        Series.PutUInt4(tagSeriesShareChannelIdx, idxChannelShared)
        Series.PutUInt4(tagSeriesShareSeriesIdx, idxSeriesShared)
        Return AddSeries(pRecObs, idxChannel, Series)
    End Function

    Public Function ObservationSetSeriesBaseQty2(ByVal pRecordObserv As Integer, ByVal idxChannel As Integer, ByVal idxSeries As Integer, ByVal value As Double) As Integer Implements PqdExpMiLib.IPQDIFLogical.ObservationSetSeriesBaseQty2
        Dim Series = Held(pRecordObserv, tagRecObservation)?.Item(tagChannelInstances, 0).Item(tagOneChannelInst, idxChannel)?.Item(tagSeriesInstances, 0).Item(tagOneSeriesInstance, idxSeries)
        If Series Is Nothing Then Return -1
        Series.PutReal8(tagSeriesBaseQuantity, value)
        Return 0
    End Function

#End Region

#Region "File"

    Public Function [New]() As Integer Implements PqdExpMiLib.PQDCOM4.[New]
        Records.Clear()
        Requested.Clear()
        Return 0
    End Function

    Public Property FlatFileName As String Implements PqdExpMiLib.PQDCOM4.FlatFileName

    ''' <summary>
    ''' Writes every record, the container first, each header linking to the next (0 in the last).
    ''' The name may use \ as Windows does.
    ''' </summary>
    Public Function WriteNew() As Integer Implements PqdExpMiLib.PQDCOM4.WriteNew
        If Records.Count = 0 OrElse Records(0).Tag <> tagContainer Then Return -1
        Try
            Using Out As New BinaryWriter(New FileStream(FlatFileName.Replace("\"c, Path.DirectorySeparatorChar), FileMode.Create))
                For i As Integer = 0 To Records.Count - 1
                    Dim Body As New MemoryStream
                    WriteCollection(New BinaryWriter(Body), Records(i))
                    Dim NextRecord As Integer = If(i = Records.Count - 1, 0, CInt(Out.BaseStream.Position) + 64 + CInt(Body.Length))
                    Out.Write(Signature.ToByteArray())
                    Out.Write(Records(i).Tag.ToByteArray())
                    Out.Write(64)
                    Out.Write(CInt(Body.Length))
                    Out.Write(NextRecord)
                    Out.Write(Adler32(Body.ToArray()))
                    Out.Write(New Byte(15) {})
                    Out.Write(Body.ToArray())
                Next
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return -1
        End Try
        Return 0
    End Function

    Public Function Close() As Integer Implements PqdExpMiLib.PQDCOM4.Close
        Return [New]()
    End Function

    ''' <summary>Scalars of up to 8 bytes sit in the element's link field.</summary>
    Private Shared Function Embedded(ByVal e As Element) As Boolean
        Return e.Kind = KindScalar AndAlso e.Value.Length <= 8
    End Function

    Private Shared Function Size(ByVal e As Element) As Integer
        Select Case e.Kind
            Case KindCollection : Return 4 + 28 * e.Items.Count + e.Items.Where(Function(i) Not Embedded(i)).Sum(Function(i) Padded(i))
            Case KindVector : Return 4 + e.Value.Length
            Case Else : Return e.Value.Length
        End Select
    End Function

    Private Shared Function Padded(ByVal e As Element) As Integer
        Return ((Size(e) + 3) \ 4) * 4
    End Function

    ''' <summary>
    ''' A collection is its count and a 28-byte entry per item (tag, kind, physical type, embedded
    ''' flag, reserved byte, then the embedded value or the item's position in the body and its
    ''' size), followed by the items that are not embedded, each padded to 4 bytes.
    ''' </summary>
    Private Shared Sub WriteCollection(ByVal Out As BinaryWriter, ByVal Coll As Element)
        Dim Link As Integer = CInt(Out.BaseStream.Position) + 4 + 28 * Coll.Items.Count
        Out.Write(Coll.Items.Count)
        For Each e In Coll.Items
            Out.Write(e.Tag.ToByteArray())
            Out.Write(e.Kind)
            Out.Write(e.PhysType)
            Out.Write(If(Embedded(e), CByte(1), CByte(0)))
            Out.Write(CByte(0))
            If Embedded(e) Then
                Out.Write(e.Value)
                Out.Write(New Byte(7 - e.Value.Length) {})
            Else
                Out.Write(Link)
                Out.Write(Size(e))
                Link += Padded(e)
            End If
        Next
        For Each e In Coll.Items.Where(Function(i) Not Embedded(i))
            Dim Start As Long = Out.BaseStream.Position
            If e.Kind = KindCollection Then WriteCollection(Out, e)
            If e.Kind = KindVector Then Out.Write(e.Count)
            If e.Kind <> KindCollection Then Out.Write(e.Value)
            Out.Write(New Byte(CInt(Start + Padded(e) - Out.BaseStream.Position) - 1) {})
        Next
    End Sub

    Private Shared Function Adler32(ByVal Bytes As Byte()) As UInteger
        Dim a As UInteger = 1, b As UInteger = 0
        For Each x In Bytes
            a = (a + x) Mod 65521UI
            b = (b + a) Mod 65521UI
        Next
        Return (b << 16) Or a
    End Function

#End Region

End Class
