' Declares a managed COM interop view of a logical-layer interface for building a file: create a
' container, add data source, settings and observation records, then define channels and series
' and attach values. Records are reached two ways: integer insert or record indices choose a
' position, while the Integer handles that the Request methods hand back through out parameters
' are passed as the pRecord arguments of later calls and to the matching Release method. Strings
' cross as BSTRs, Object arguments as VARIANTs and Date values as OLE Automation dates.
Imports MiQen2
Imports System.Runtime.InteropServices


Namespace Global.PqdExpMiLib
''' <summary>
''' ComImport with TypeIdentifier makes this an embedded type that is matched to the COM interface
''' by its Guid. With no InterfaceType attribute the interface is dual, so early-bound calls go
''' through vtable slots in declaration order, and reordering or inserting members would change
''' which native method runs.
''' </summary>
<ComImport()> _
<Guid("6F3024C1-AC8A-11D1-AE16-0060083A2629")> _
<TypeIdentifier()> _
Public Interface IPQDIFLogical
#Region "CP1252: FILE"
    ''' <summary>
    ''' No member uses PreserveSig, so the runtime turns a failing HRESULT into an exception, and
    ''' the Integer result is the method's return value rather than a status code.
    ''' </summary>
    <DispId(3741)> Function RecordCreateContainer3( _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal bstrFileName As String, _
        <[In]()> ByVal dtCreate As Date, _
        <[In]()> ByVal ulMajor As Integer, _
        <[In]()> ByVal ulMinor As Integer, _
        <[In]()> ByVal ulCompatMajor As Integer, _
        <[In]()> ByVal ulCompatMinor As Integer _
        ) As Integer
#End Region
#Region "CP1252: DATA SOURCE"
    ''' <summary>
    ''' The three identifiers are VARIANTs passed by reference for input only: the In attribute
    ''' stops the marshaler from copying any change the callee makes back into the caller's objects.
    ''' </summary>
    <DispId(75)> Function RecordCreateDataSource2( _
        <[In]()> ByVal indexInsert As Integer, _
        <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idDataSourceType As Object, _
        <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idVendor As Object, _
        <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idEquipment As Object, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal serialNumberDS As String, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal versionDS As String, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal nameDS As String, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal ownerDS As String, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal locationDS As String, _
        <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal timeZoneDS As String _
        ) As Integer

    ''' <summary>
    ''' pRecordDS takes a record handle, not a position index. idPhase and idQM are plain integers,
    ''' while idQuantityType must be boxed in an Object.
    ''' </summary>
    <DispId(376)> Function DataSourceAddChannelDefn3( _
       <[In]()> ByVal pRecordDS As Integer, _
       <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal name As String, _
       <[In]()> ByVal idPhase As Integer, _
       <[In]()> ByVal idQM As Integer, _
       <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idQuantityType As Object, _
       <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal groupName As String _
   ) As Integer

    ''' <summary>
    ''' aidxChannelTrigger travels as a VARIANT, so an array of channel indices is passed boxed as
    ''' an Object.
    ''' </summary>
    <DispId(78)> Function RecordCreateObservation2( _
            <[In]()> ByVal indexInsert As Integer, _
            <[In]()> <[MarshalAs](UnmanagedType.BStr)> ByVal name As String, _
            <[In]()> ByVal timeCreate As Date, _
            <[In]()> ByVal timeStart As Date, _
            <[In]()> ByVal idTriggerMethod As Integer, _
            <[In]()> ByVal timeTriggered As Date, _
            <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef aidxChannelTrigger As Object _
          ) As Integer


    ''' <summary>
    ''' aValues carries the series values as one boxed VARIANT, normally an array.
    ''' </summary>
    <DispId(84)> Function ObservationAddSeriesData( _
      <[In]()> ByVal pRecObs As Integer, _
      <[In]()> ByVal idxChannel As Integer, _
      <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef aValues As Object _
  ) As Integer

    ''' <summary>
    ''' Instead of values, this names an existing series by a channel index and a series index.
    ''' </summary>
    <DispId(85)> Function ObservationAddSeriesShared( _
        <[In]()> ByVal pRecObs As Integer, _
        <[In]()> ByVal idxChannel As Integer, _
        <[In]()> ByVal idxChannelShared As Integer, _
        <[In]()> ByVal idxSeriesShared As Integer _
    ) As Integer

    <DispId(90)> Function DataSourceAddSeriesDefn2( _
       <[In]()> ByVal pRecordDS As Integer, _
       <[In]()> ByVal idxChannelDefn As Integer, _
       <[In]()> ByVal idQuantityUnits As Integer, _
       <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idValueType As Object, _
       <[In]()> <[MarshalAs](UnmanagedType.Struct)> ByRef idCharacteristicType As Object, _
       <[In]()> ByVal idStorageMethod As Integer _
   ) As Integer
#End Region
#Region "CP1253: RECORD PROCESSING"
    ''' <summary>
    ''' The callee writes the handle into pRecordDS. The Out attribute means any value the caller
    ''' puts there beforehand is not sent.
    ''' </summary>
    <DispId(93)> Function RecordRequestDataSource2( _
        <[In]()> ByVal index As Integer, _
        <Out()> ByRef pRecordDS As Integer _
        ) As Integer
    ''' <summary>
    ''' Takes back a handle obtained from RecordRequestDataSource2.
    ''' </summary>
    <DispId(94)> Function RecordReleaseDataSource2( _
      <[In]()> ByVal pRecordDS As Integer _
      ) As Integer
    <DispId(95)> Function RecordCreateSettings2( _
         <[In]()> ByVal indexInsert As Integer _
         ) As Integer
    <DispId(96)> Function RecordRequestSettings2( _
        <[In]()> ByVal idxRecord As Integer, _
        <Out()> ByRef pRecordSettings As Integer _
        ) As Integer
    <DispId(98)> Function RecordRequestObservation2( _
          <[In]()> ByVal index As Integer, _
          <Out()> ByRef pRecordObserv As Integer _
          ) As Integer

    <DispId(99)> Function RecordReleaseObservation2( _
        <[In]()> ByVal pRecordObserv As Integer _
        ) As Integer
#End Region
#Region "CP1254: SETTINGS"

    <DispId(144)> Function SettingsAddChannel2( _
     <[In]()> ByVal pRecordSettings As Integer, _
     <[In]()> ByVal idxChannelDefn As Integer, _
     <[In]()> ByVal idTriggerType As Integer _
 ) As Integer
#End Region
#Region "CP1255 : OBSERVATION GROUP"
    ''' <summary>
    ''' channelGroupID is Int16, so it marshals as a 16-bit value. An Integer argument outside
    ''' -32768 to 32767 overflows during conversion, before the call is made.
    ''' </summary>
    <DispId(108)> Function ObservationAddChannel2( _
        <[In]()> ByVal pRecordObs As Integer, _
        <[In]()> ByVal idxChannelDefn As Integer, _
        <[In]()> ByVal channelGroupID As Int16, _
        <[In]()> ByVal channelFrequency As Double _
    ) As Integer

    <DispId(112)> Function ObservationSetSeriesBaseQty2( _
      <[In]()> ByVal pRecordObserv As Integer, _
      <[In]()> ByVal idxChannel As Integer, _
      <[In]()> ByVal idxSeries As Integer, _
      <[In]()> ByVal value As Double _
  ) As Integer
#End Region
#Region "CP1256 : SETTING GROUP"
    <DispId(124)> Function SettingsSetNominalFrequency( _
          <[In]()> ByVal pRecordSettings As Integer, _
          <[In]()> ByVal dVal As Double _
      ) As Integer

    ''' <summary>
    ''' bVal is a 32-bit Integer rather than a Boolean, so the callee receives exactly the number
    ''' passed.
    ''' </summary>
    <DispId(125)> Function SettingsSetUseTransducer( _
          <[In]()> ByVal pRecordSettings As Integer, _
          <[In]()> ByVal bVal As Integer _
      ) As Integer


    <DispId(126)> Function SettingsSetUseCalibration( _
       <[In]()> ByVal pRecordSettings As Integer, _
       <[In]()> ByVal bVal As Integer _
   ) As Integer

    <DispId(127)> Function SettingsSetEffective( _
      <[In]()> ByVal pRecordSettings As Integer, _
      <[In]()> ByVal dtVal As Date _
    ) As Integer

    <DispId(128)> Function SettingsSetInstalled( _
      <[In]()> ByVal pRecordSettings As Integer, _
      <[In]()> ByVal dtVal As Date _
  ) As Integer

    <DispId(130)> Function DataSourceSetEffective( _
      <[In]()> ByVal pRecordSettings As Integer, _
      <[In]()> ByVal dtVal As Date _
  ) As Integer
#End Region
#Region "CP1257 : DATA SOURCE GROUP"
    ''' <summary>
    ''' Addresses a series definition by channel index and series index and sets a Double on it.
    ''' </summary>
    <DispId(131)> Function DataSourceSetSeriesDefnNominal( _
       <[In]()> ByVal pRecordObserv As Integer, _
       <[In]()> ByVal idxChannel As Integer, _
       <[In]()> ByVal idxSeries As Integer, _
       <[In]()> ByVal value As Double _
   ) As Integer
#End Region
End Interface

End Namespace
