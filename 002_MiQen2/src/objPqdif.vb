' Exports the recorded measurement parts of a clsMemory object into a PQDIF file through a COM
' component that is reached through two interfaces, a logical one and a physical one. Construction
' creates the container. GetChannelsData must run next, because GetObservations reads the per-part
' data it fills in. GetObservations groups the recorded parameters into observations keyed by
' storage interval, split into channels and series. AddObservation is then called for each
' observation key, and it writes the data source, settings, observation, channel and series
' records. Save writes the file and releases every handle, after which the COM references are
' cleared and the exporter cannot be used again.
Imports PqdExpMiLib

Public Class objPqdifExporter

#Region " Polja člani "

    ''' <summary>
    ''' Keyed by the three-digit interval, "m" and the maximum-demand key. GetObservations fills it,
    ''' and callers pass its keys to AddObservation.
    ''' </summary>
    Public Observations As Dictionary(Of String, objPqdifObservation) = New Dictionary(Of String, objPqdifObservation)
    ''' <summary>
    ''' Holds each exported part's data columns, keyed by the same letter that GetObservations
    ''' derives from the part key.
    ''' </summary>
    Private ChannelsData As objPqdifChannelsData = New objPqdifChannelsData
    Private MainMemoObj As clsMemory
    ''' <summary>
    ''' Captured once at construction and used for every effective and installed date that this
    ''' exporter writes.
    ''' </summary>
    Private DateEffective As Date = Now()
    Private pqdifLogicalObj As IPQDIFLogical
    ''' <summary>
    ''' Holds the same COM object as pqdifLogicalObj, cast to the physical interface that Save uses
    ''' for writing and closing.
    ''' </summary>
    Private pqdifPhysicalObj As PQDCOM4
    Private FileName As String
    Private ContainerIndex As Integer
    ''' <summary>
    ''' DataSourceHandle and ObservationHandle are overwritten by each AddObservation call, while
    ''' the two lists below keep every value so that Save can release them all.
    ''' </summary>
    Private DataSourceHandle As Integer
    Private ObservationHandle As Integer
    Private ObservationHandles As New List(Of Integer)
    Private DataSourceHandles As New List(Of Integer)

    Public Sub New(ByVal MyMainMemoObj As clsMemory)
        MainMemoObj = MyMainMemoObj
        FileName = MainMemoObj.InfoExport.FileName
        ' Any failure here raises a run-time error from the constructor, so no exporter is
        ' returned without a container.
        Dim Handle As Integer = CreateContainer(DateEffective)
        If Handle < 0 Then Error -1
    End Sub

#End Region

#Region "    Funkcije   "

    ''' <summary>
    ''' Builds Observations from the parts that are checked for export and are of the MiQen type. It
    ''' needs GetChannelsData to have filled ChannelsData for those same parts first.
    ''' </summary>
    Public Sub GetObservations()

        Dim ObservationsCri As New List(Of String)
        Dim ObservationsPeaks As New List(Of String)

        Dim _Part As KeyValuePair(Of String, clsMemoryPart)
        Dim _ChannelKey As String
        Dim _SerieKey As String

        'Popuni observations z zgornnjimi polji
        For Each _Part In MainMemoObj.Parts
            ' A numeric part key becomes a letter, so key 1 gives "A" and key 2 gives "B",
            ' matching the keys used by GetChannelsData.
            Dim PartKey As String = ChrW(_Part.Key + 64)
            If _Part.Value.CheckedForExport AndAlso _Part.Value.PartType = enuPartsType.MiQen_part Then
                    ' The filter above is the same one GetChannelsData uses, so
                    ' ChannelsData.Parts(PartKey) exists for each part reached here. That matters
                    ' because the non-short-circuit And below evaluates it even when PqdifSerie is
                    ' Nothing.
                    For Each _Param In _Part.Value.RecordedParameters
                        'preverim ali parameter okopča podatke
                    If Not IsNothing(_Param.Value.PqdifSerie) And ChannelsData.Parts(PartKey).HaveData Then
                        'Ključ za observation
                        Dim ObservationKey As String = Format(_Part.Value.Interval, "000") & "m" & _Param.Value.PqdifSerie.MdKey

                        ' Each new key goes into exactly one of the two priority lists, which
                        ' guarantees that the re-sort at the end finds every key.
                        If Not Observations.ContainsKey(ObservationKey) Then
                            Observations.Add(ObservationKey, New objPqdifObservation(CStr(_Part.Value.Interval), _Param.Value.PqdifSerie.MdKey, MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1)))
                            If _Param.Value.PqdifSerie.MdKey = "" Then
                                'Dodam ključ observationa za prioritetno sortiranje npr. 015m_780002m1, npr za CRI
                                ObservationsCri.Add(ObservationKey)
                            Else
                                'Dodam ključ observationa za prioritetno sortiranje npr. 015m_780002m1, npr za PEAKS
                                ObservationsPeaks.Add(ObservationKey)
                            End If
                        End If

                        'Kanali / Faze
                        _ChannelKey = _Param.Value.PqdifSerie.ChannelKey
                        _SerieKey = _Param.Value.PqdifSerie.SeriesKey
                        ' The first series key seen for a channel becomes its FirstSerieKey, which
                        ' AddObservation later uses to define the channel.
                        If Not Observations(ObservationKey).Channels.ContainsKey(_ChannelKey) Then Observations(ObservationKey).Channels.Add(_ChannelKey, New objPqdifChannel(_SerieKey))

                        ' Če je rmsv....
                        If Observations(ObservationKey).Channels(_ChannelKey).Series.ContainsKey(_SerieKey) Then
                            ' .. in če je rmss ali rmss_1_2
                            If _Param.Value.PqdifSerie.ID_Value = enuCYCLES_PQDIF_ID_STATISTIC.ID_VALUE_RMS_SHORT Or _Param.Value.PqdifSerie.ID_Value = enuCYCLES_PQDIF_ID_STATISTIC.ID_VALUE_RMS_SHORT_DIR Then
                                ' Vidim če je tudi rmsvar ali rmsvar_1_2
                                ' V takem primeru brišem rmsvar ali rmsvar_1_2, eliminiram aritemtično sredino halfperiod
                                Observations(ObservationKey).Channels(_ChannelKey).Series.Remove(_SerieKey)
                                ' A duplicate series key is replaced only by an RMS-short value.
                                ' Any other duplicate keeps the series that was added first.
                                Observations(ObservationKey).Channels(_ChannelKey).Series.Add(_SerieKey, _Param.Value.PqdifSerie)
                                Observations(ObservationKey).AddDate(PartKey, ChannelsData.Parts(PartKey).ObsertvationDate)
                            End If

                        Else
                            ' AddDate ignores parts that are already recorded, so each part's date
                            ' range is stored once per observation.
                            Observations(ObservationKey).Channels(_ChannelKey).Series.Add(_SerieKey, _Param.Value.PqdifSerie)
                            Observations(ObservationKey).AddDate(PartKey, ChannelsData.Parts(PartKey).ObsertvationDate)

                        End If

                    End If

                Next

            End If
        Next

        ' When both a channel and its alternative are present, the plain channel is dropped: PF_x
        ' for PF_x_CI, MD_x for DynMD_x, I_x for I_x_Dir, and I_n_Cal for I_n_Aux.
        For Each Obs In Observations
            'Odstranim imaginarne kanale
            If Obs.Value.Channels.ContainsKey("PF_1") And Obs.Value.Channels.ContainsKey("PF_1_CI") Then Obs.Value.Channels.Remove("PF_1")
            If Obs.Value.Channels.ContainsKey("PF_2") And Obs.Value.Channels.ContainsKey("PF_2_CI") Then Obs.Value.Channels.Remove("PF_2")
            If Obs.Value.Channels.ContainsKey("PF_3") And Obs.Value.Channels.ContainsKey("PF_3_CI") Then Obs.Value.Channels.Remove("PF_3")
            If Obs.Value.Channels.ContainsKey("PF_Tot") And Obs.Value.Channels.ContainsKey("PF_Tot_CI") Then Obs.Value.Channels.Remove("PF_Tot")
            If Obs.Value.Channels.ContainsKey("MD_P") And Obs.Value.Channels.ContainsKey("DynMD_P") Then Obs.Value.Channels.Remove("MD_P")
            If Obs.Value.Channels.ContainsKey("MD_P_Pos") And Obs.Value.Channels.ContainsKey("DynMD_P_Pos") Then Obs.Value.Channels.Remove("MD_P_Pos")
            If Obs.Value.Channels.ContainsKey("MD_P_Neg") And Obs.Value.Channels.ContainsKey("DynMD_P_Neg") Then Obs.Value.Channels.Remove("MD_P_Neg")
            If Obs.Value.Channels.ContainsKey("MD_Q") And Obs.Value.Channels.ContainsKey("DynMD_Q") Then Obs.Value.Channels.Remove("MD_Q")
            If Obs.Value.Channels.ContainsKey("MD_Q_Ind") And Obs.Value.Channels.ContainsKey("DynMD_Q_Ind") Then Obs.Value.Channels.Remove("MD_Q_Ind")
            If Obs.Value.Channels.ContainsKey("MD_Q_Cap") And Obs.Value.Channels.ContainsKey("DynMD_Q_Cap") Then Obs.Value.Channels.Remove("MD_Q_Cap")
            If Obs.Value.Channels.ContainsKey("MD_S") And Obs.Value.Channels.ContainsKey("DynMD_S") Then Obs.Value.Channels.Remove("MD_S")
            If Obs.Value.Channels.ContainsKey("MD_I") And Obs.Value.Channels.ContainsKey("DynMD_I") Then Obs.Value.Channels.Remove("MD_I")
            If Obs.Value.Channels.ContainsKey("MD_I1") And Obs.Value.Channels.ContainsKey("DynMD_I1") Then Obs.Value.Channels.Remove("MD_I1")
            If Obs.Value.Channels.ContainsKey("MD_I2") And Obs.Value.Channels.ContainsKey("DynMD_I2") Then Obs.Value.Channels.Remove("MD_I2")
            If Obs.Value.Channels.ContainsKey("MD_I3") And Obs.Value.Channels.ContainsKey("DynMD_I3") Then Obs.Value.Channels.Remove("MD_I3")
            If Obs.Value.Channels.ContainsKey("MD_U1") And Obs.Value.Channels.ContainsKey("DynMD_U1") Then Obs.Value.Channels.Remove("MD_U1")
            If Obs.Value.Channels.ContainsKey("I_1") And Obs.Value.Channels.ContainsKey("I_1_Dir") Then Obs.Value.Channels.Remove("I_1")
            If Obs.Value.Channels.ContainsKey("I_2") And Obs.Value.Channels.ContainsKey("I_2_Dir") Then Obs.Value.Channels.Remove("I_2")
            If Obs.Value.Channels.ContainsKey("I_3") And Obs.Value.Channels.ContainsKey("I_3_Dir") Then Obs.Value.Channels.Remove("I_3")
            If Obs.Value.Channels.ContainsKey("I_Avg") And Obs.Value.Channels.ContainsKey("I_Avg_Dir") Then Obs.Value.Channels.Remove("I_Avg")
            If Obs.Value.Channels.ContainsKey("I_n_Cal") And Obs.Value.Channels.ContainsKey("I_n_Aux") Then Obs.Value.Channels.Remove("I_n_Cal")
        Next

        'Sortiram Observations
        ObservationsCri.Sort()
        ' Sort followed by Reverse gives descending order. Because the interval is zero-padded to
        ' three digits, "060m..." comes before "015m...".
        ObservationsCri.Reverse()
        ObservationsPeaks.Sort()
        ObservationsPeaks.Reverse()

        ' The CRI keys are appended after the peak keys, so the final order is peak observations
        ' first and then CRI observations, each group in descending order.
        For Each item In ObservationsCri
            ObservationsPeaks.Add(item)
        Next

        ' Observations is copied out and then refilled in the order of the combined key list.
        Dim DictionarySorted As New Dictionary(Of String, objPqdifObservation)
        For Each item In Observations
            DictionarySorted.Add(item.Key, item.Value)
        Next
        Observations.Clear()

        For Each item In ObservationsPeaks
            Observations.Add(item, DictionarySorted.Item(item))
        Next
        DictionarySorted.Clear()

    End Sub

    ''' <summary>
    ''' Calling this twice raises an error, because Dictionary.Add rejects a part letter that is
    ''' already present.
    ''' </summary>
    Public Sub GetChannelsData()
        ' Dobi Partse v polje Parts
        For Each _Part In MainMemoObj.Parts
            If _Part.Value.CheckedForExport AndAlso _Part.Value.PartType = enuPartsType.MiQen_part Then
                ' Adding one day to EndDate extends the requested range to the end of the last
                ' export day.
                ChannelsData.Parts.Add(ChrW(_Part.Key + 64), _Part.Value.GetDataArrayPqdiff(MainMemoObj.InfoExport.StartDate, MainMemoObj.InfoExport.EndDate.AddDays(1), True))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns NaN padding that aligns a part's series with the time axis of the observation's
    ''' earliest part. It requires GetStartDay to have set StartDatePart and ObservationDate.
    ''' </summary>
    Public Function GetSeriesTimeOffset(ByVal ObservationKey As String, ByVal Part As String) As List(Of Double)
        Dim TimeOffset As New List(Of Double)
        Dim ObserationStartDatePart As String = Observations(ObservationKey).StartDatePart

        ' The part that defines the time axis needs no padding.
        If Part = ObserationStartDatePart Then
            Return TimeOffset
        Else

            ' Gives the number of seconds by which this part starts after the observation's
            ' earliest start.
            Dim ObservationDiff As Double = (DateDiff(DateInterval.Second, Observations(ObservationKey).ObservationDate.StartDate, Observations(ObservationKey).ObservationDates(Part).StartDate))

            ' Column 0 of the start part is the time axis in seconds, and each time value below
            ' the offset adds one NaN. For example, times 0, 900, 1800 with an offset of 1800 give
            ' two NaNs. If no time value equals the offset exactly, every time value gets a NaN.
            For Each time In ChannelsData.Parts(ObserationStartDatePart).Columns.Item(0).Data
                If time = ObservationDiff Then
                    Exit For
                Else
                    TimeOffset.Add(Double.NaN)
                End If
            Next

        End If

        Return TimeOffset

    End Function

    ''' <summary>
    ''' Writes one observation together with its own data source and monitor settings records. Each
    ''' step that returns a negative value raises a run-time error, which abandons the remaining
    ''' records.
    ''' </summary>
    Public Sub AddObservation(ByVal ObservationKey As String, ByVal Type As String, ByVal SerNo As String, ByVal Header As String)
        Dim ChannelVoltagesID As Integer
        Dim ChannelVoltagesGroup As Integer
        Dim ChannelVoltageValue As Integer
        Dim ChannelTimeID As Integer
        Dim ChannelTimeGroup As Integer
        Dim ChannelTimeShared As Integer
        Dim ChannelTimeValue As Integer
        Dim IsFirstChannel As Boolean = True
        Dim MonitorSettingID As Integer
        Dim ObservationID As Integer
        Dim Handle As Integer
        Dim tmpLogicalObj As IPQDIFLogical = pqdifLogicalObj
        Dim ObservationTrigger As Object = Nothing
        Dim MonitorSettingHandle As Integer
        Dim ObservationStartDate As Date
        Dim ObservationEndDate As Date
        Dim MonitorSettingEnabled As Boolean

        Dim NominalValue As Double
        Dim result As Integer


        ' This data source record is created inside the container, using the given serial number
        ' and header.
        Handle = tmpLogicalObj.RecordCreateDataSource2(ContainerIndex + 1, xb_Deklaracije.MySMA.PqdifTagIDs.ID_DS_TYPE_MEASURE, xb_Deklaracije.MySMA.PqdifTagIDs.ID_VENDOR_NONE, Nothing, SerNo, "", Header, "", "", "")
        If Handle < 0 Then Error -1

        If tmpLogicalObj.RecordRequestDataSource2(Handle, DataSourceHandle) < 0 Then Error -1
        DataSourceHandles.Add(DataSourceHandle)

        If tmpLogicalObj.DataSourceSetEffective(DataSourceHandle, DateEffective) < 0 Then Error -1

        ' The settings record is created after the data source, and it is passed the creation
        ' result plus one.
        MonitorSettingID = tmpLogicalObj.RecordCreateSettings2(Handle + 1)
        If MonitorSettingID < 0 Then Error -1

        Handle = tmpLogicalObj.RecordRequestSettings2(MonitorSettingID, MonitorSettingHandle)
        If Handle < 0 Then Error -1

        ' The settings get the same effective date as the data source. A failure raises an error,
        ' so the check against MonitorSettingEnabled inside the channel loop always passes.
        MonitorSettingEnabled = InitializeMonitorSettings(MonitorSettingHandle, DateEffective)
        If Not MonitorSettingEnabled Then Error -1

        ' GetStartDay sets StartDatePart and ObservationDate, which the time axis and
        ' GetSeriesTimeOffset below depend on.
        ObservationStartDate = Observations(ObservationKey).GetStartDay()
        ObservationEndDate = ObservationStartDate

        ' The start and end dates are both set to the earliest part start, and the trigger method
        ' is periodic.
        ObservationID = tmpLogicalObj.RecordCreateObservation2(MonitorSettingID + 1, Observations(ObservationKey).Text, ObservationStartDate, ObservationEndDate, xb_Deklaracije.MySMA.PqdifTagIDs.ID_TRIGGER_METH_PERIODIC, ObservationEndDate, ObservationTrigger)
        If tmpLogicalObj.RecordRequestObservation2(ObservationID, ObservationHandle) < 0 Then Error -1
        ObservationHandles.Add(ObservationHandle)

        ' Every series below gets the same base quantity and nominal value of 100.
        NominalValue = 100


        For Each _Channel In Observations(ObservationKey).Channels

            ' The channel definition takes its text, phase and quantity tags from the series that
            ' created the channel.
            Dim i As String = _Channel.Value.FirstSerieKey

            ' List all columns in Channel
            ChannelVoltagesID = tmpLogicalObj.DataSourceAddChannelDefn3(DataSourceHandle, _Channel.Value.Series(i).Text, _Channel.Value.Series(i).tagID_Phase, _Channel.Value.Series(i).tagID_QM, xb_Deklaracije.MySMA.PqdifTagIDs.ID_QT_VALUELOG, "")
            If ChannelVoltagesID < 0 Then Error -1

            ' Only the first channel's definition ID is kept. Later channels share their time
            ' series through this ID.
            If IsFirstChannel Then ChannelVoltagesGroup = ChannelVoltagesID

            ChannelVoltageValue = tmpLogicalObj.ObservationAddChannel2(ObservationHandle, ChannelVoltagesID, _Channel.Value.Series(i).tagID_Group, _Channel.Value.Series(i).tagID_Freq)

            If ChannelVoltageValue < 0 Then Error -1

            Handle = tmpLogicalObj.SettingsAddChannel2(MonitorSettingHandle, ChannelVoltagesID, 60)
            If Handle < 0 Then
                Error -1
            Else
                If Not MonitorSettingEnabled Then Error -1
            End If

            ' Every channel gets a time series definition in seconds. Its data is written only
            ' once, for the first channel.
            ChannelTimeID = tmpLogicalObj.DataSourceAddSeriesDefn2(DataSourceHandle, ChannelVoltagesID, xb_Deklaracije.MySMA.PqdifTagIDs.ID_QU("ID_QU_SECONDS"), xb_Deklaracije.MySMA.PqdifTagIDs.ID_Value("Time"), xb_Deklaracije.MySMA.PqdifTagIDs.ID_QC("ID_QC_NONE"), xb_Deklaracije.MySMA.PqdifTagIDs.ID_SERIES_METHOD_VALUES)


            If ChannelTimeID >= 0 Then

                If IsFirstChannel Then
                    ' The time data is column 0 of the part that starts earliest, so all series
                    ' are aligned to that part's time stamps.
                    ChannelTimeGroup = tmpLogicalObj.ObservationAddSeriesData(ObservationHandle, ChannelVoltageValue, ChannelsData.Parts(Observations(ObservationKey).StartDatePart).Columns(0).Data.ToArray)
                    ChannelTimeShared = ChannelTimeGroup
                Else
                    ' Later channels reference the first channel's time series instead of
                    ' repeating the time data.
                    ChannelTimeGroup = tmpLogicalObj.ObservationAddSeriesShared(ObservationHandle, ChannelVoltageValue, ChannelVoltagesGroup, ChannelTimeShared)
                End If


                If ChannelTimeGroup < 0 Then Error -1
            Else
                Error -1
            End If

            ' Add data series of each part with this channel
            For Each item In _Channel.Value.Series
                ' Each series of the channel gets its own definition, with unit, value and
                ' characteristic tags taken from the series.
                ChannelTimeID = tmpLogicalObj.DataSourceAddSeriesDefn2(DataSourceHandle, ChannelVoltagesID, item.Value.tagID_QU, item.Value.tagID_Value, item.Value.tagID_QC, xb_Deklaracije.MySMA.PqdifTagIDs.ID_SERIES_METHOD_VALUES)
                Dim TimeOffset As List(Of Double)

                If ChannelTimeID >= 0 Then
                    TimeOffset = GetSeriesTimeOffset(ObservationKey, item.Value.Part)
                    ' The NaN padding comes before the part's own column, so a part that starts
                    ' later lines up with the shared time axis.
                    TimeOffset.AddRange(ChannelsData.Parts(item.Value.Part).Columns(item.Value.ColumnIndex).Data)
                    ChannelTimeValue = tmpLogicalObj.ObservationAddSeriesData(ObservationHandle, ChannelVoltageValue, TimeOffset.ToArray)
                    If ChannelTimeValue < 0 Then Error -1
                Else
                    Error -1
                End If

                result = tmpLogicalObj.ObservationSetSeriesBaseQty2(ObservationHandle, ChannelVoltageValue, ChannelTimeValue, NominalValue)

                result = tmpLogicalObj.DataSourceSetSeriesDefnNominal(DataSourceHandle, ChannelVoltageValue, ChannelTimeValue, NominalValue)


                ' Because this is cleared inside the series loop, only the first channel takes the
                ' "first" branches above.
                IsFirstChannel = False
            Next


        Next

        tmpLogicalObj = Nothing

    End Sub

    ''' <summary>
    ''' Returns a negative value when the component fails to initialise, which makes the constructor
    ''' raise an error.
    ''' </summary>
    Private Function CreateContainer(ByVal DateEffective As Date) As Integer
        ' One COM instance serves both interfaces, so the logical records and the physical file
        ' share the same state.
        pqdifLogicalObj = CreateObject("Iskra.PqdExpMi.1")
        pqdifPhysicalObj = pqdifLogicalObj
        If pqdifPhysicalObj.[New]() < 0 Then Return -1
        Return pqdifLogicalObj.RecordCreateContainer3(FileName, DateEffective, 1, 5, 1, 5)
    End Function

    ''' <summary>
    ''' Returns False as soon as any setting call fails, leaving the remaining settings unset.
    ''' </summary>
    Private Function InitializeMonitorSettings(ByVal SettingsHandle As Integer, ByVal DateEffective As Date) As Boolean
        Dim tmpLogicalObj As IPQDIFLogical = pqdifLogicalObj
        'Effective Date
        If tmpLogicalObj.SettingsSetEffective(SettingsHandle, DateEffective) < 0 Then Return False
        'Installed Date
        If tmpLogicalObj.SettingsSetInstalled(SettingsHandle, DateEffective) < 0 Then Return False

        ' Calibration and transducer use are switched off, and the nominal frequency below is set
        ' to 50.
        If tmpLogicalObj.SettingsSetUseCalibration(SettingsHandle, 0) < 0 Then Return False
        If tmpLogicalObj.SettingsSetUseTransducer(SettingsHandle, 0) < 0 Then Return False

        'Nominal Frequency
        If tmpLogicalObj.SettingsSetNominalFrequency(SettingsHandle, 50) < 0 Then Return False
        tmpLogicalObj = Nothing
        Return True
    End Function

    ''' <summary>
    ''' This must be called last. On both the success and the failure paths, the COM references are
    ''' set to Nothing, so no further records can be added afterwards.
    ''' </summary>
    Public Sub Save()
        Dim tmpObj As PQDCOM4 = pqdifPhysicalObj
        Dim Result As Integer
        ' The file name comes from the export info that was read in the constructor.
        tmpObj.FlatFileName = FileName
        Result = tmpObj.WriteNew()

        If Result >= 0 Then
            With pqdifLogicalObj
                ' The handles from every AddObservation call are kept in these lists, so all of
                ' them are released here.
                For Each h In ObservationHandles
                    .RecordReleaseObservation2(h)
                Next
                For Each h In DataSourceHandles
                    .RecordReleaseDataSource2(h)
                Next
            End With


            ' A close failure after a successful write also raises a run-time error.
            If tmpObj.Close < 0 Then Error 1

        Else
            ' On a failed write, the component is closed and released before the error is raised.
            tmpObj.Close()
            tmpObj = Nothing
            pqdifPhysicalObj = Nothing
            pqdifLogicalObj = Nothing
            Error 1
        End If

        tmpObj = Nothing
        pqdifPhysicalObj = Nothing
        pqdifLogicalObj = Nothing

    End Sub

#End Region

End Class

''' <summary>
''' Maps each part letter, such as "A", to that part's exported data.
''' </summary>
Public Class objPqdifChannelsData
    Public Parts As New Dictionary(Of String, objPqdifPartColumns)
End Class

Public Class objPqdifPartColumns
    ''' <summary>
    ''' Column 0 holds the time stamps in seconds, and the other byte indexes hold the values
    ''' referenced by each series' ColumnIndex.
    ''' </summary>
    Public Columns As New Dictionary(Of Byte, objPqdifColumnData)
    ''' <summary>
    ''' Supplies the part's start and end dates, which GetObservations passes to AddDate.
    ''' </summary>
    Public ObsertvationDate As New objPqdifDate()
    ''' <summary>
    ''' A part without data contributes no series to any observation.
    ''' </summary>
    Public HaveData As Boolean
End Class

Public Class objPqdifColumnData
    Public Data As New List(Of Double)
End Class

''' <summary>
''' Describes one exported observation: its caption, the export range, its channels, and the date
''' range of each contributing part.
''' </summary>
Public Class objPqdifObservation
    Public Text As String
    Public ExportDate As New objPqdifDate()
    Public Channels As New Dictionary(Of String, objPqdifChannel)
    Public ObservationDates As New Dictionary(Of String, objPqdifDate)
    Public ObservationDate As New objPqdifDate()
    ''' <summary>
    ''' Set by GetStartDay to the part with the earliest start. It stays unset if no part starts
    ''' before the export end.
    ''' </summary>
    Public StartDatePart As String


    ''' <summary>
    ''' The caption is made from localized resource strings, and a maximum-demand suffix is added
    ''' when MdKey is not empty.
    ''' </summary>
    Public Sub New(ByVal MyText As String, ByVal MdKey As String, ByVal ExportStartDate As Date, ByVal ExportEndDate As Date)
        Text = ResLang.GetString("Res24_Export_StorageInterval") & ": " & MyText & " " & ResLang.GetString("Res12_Time_06")
        If MdKey <> "" Then Text += ", " & ResLang.GetString("Res90_150_MaxDem_Th")
        ' The number after the first two characters of MdKey is appended, so "ab30" appends 30.
        If MdKey.Length > 2 Then Text = Text & " " & Val(Right(MdKey, MdKey.Length - 2)) & " " & ResLang.GetString("Res12_Time_06")
        ExportDate.StartDate = ExportStartDate
        ExportDate.EndDate = ExportEndDate
    End Sub

    Public Sub AddDate(ByVal Part As String, ByVal SeriesDate As objPqdifDate)
        ' The first date registered for a part is kept, and later calls for the same part do
        ' nothing.
        If Not ObservationDates.ContainsKey(Part) Then ObservationDates.Add(Part, SeriesDate)
    End Sub

    ''' <summary>
    ''' Computes the earliest start and the latest end across all parts, and records which part
    ''' starts first.
    ''' </summary>
    Public Function GetStartDay() As Date
        ' The range starts inverted, with the start at the export end and the end at the export
        ' start, so that any real part date narrows it.
        ObservationDate.StartDate = ExportDate.EndDate
        ObservationDate.EndDate = ExportDate.StartDate

        For Each _Date In ObservationDates
            ' The strict comparison means that, of two parts with the same start, the one
            ' enumerated first stays StartDatePart.
            If _Date.Value.StartDate < ObservationDate.StartDate Then
                ObservationDate.StartDate = _Date.Value.StartDate
                StartDatePart = _Date.Key
            End If
            If _Date.Value.EndDate > ObservationDate.EndDate Then ObservationDate.EndDate = _Date.Value.EndDate
        Next

        Return ObservationDate.StartDate

    End Function

End Class

Public Class objPqdifDate
    Public StartDate As Date
    Public EndDate As Date
End Class

''' <summary>
''' Groups the series of one channel, keyed by series key. FirstSerieKey is always among those keys,
''' because a replaced series is re-added under the same key.
''' </summary>
Public Class objPqdifChannel
    Public Series As New Dictionary(Of String, objPqdifSerie)
    Public FirstSerieKey As String

    Public Sub New(ByVal myFirstSerieKey As String)
        FirstSerieKey = myFirstSerieKey
    End Sub

End Class
