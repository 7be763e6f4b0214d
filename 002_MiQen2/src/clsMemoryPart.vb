''' <summary>
''' Handles one part of a device memory: its size, write position and record size, where reading
''' starts, how raw records are pulled over the link or from a binary file into an OleDb table, and
''' how stored rows become display or export tables. The usual order is CreateDatabaseTable, which
''' creates the table and the reusable insert command in DbCommand, then GetPointer to set
''' PointerStart, then ReadPart or ReadPartSD. Both readers pass raw buffers to AddRecordToDatabase
''' and release DbCommand at the end. GetRecordedParameters fills RecordedParameters or Alarms;
''' recorder decoding and GetDataTable rely on them. PartType selects the columns, decoding and
''' output layout for recorder, alarm, anomaly (type 3) and quality report parts.
''' </summary>
Public Class clsMemoryPart
    Private MainMemoObj As clsMemory
    ''' <summary>
    ''' Part number held as text. The code does arithmetic on it (Key - 1, Key + 64), so it must be
    ''' a numeric string. Key - 1 picks the flag bit, the table name and the part index sent to the
    ''' device.
    ''' </summary>
    Private Key As String
    Private TypeOM As String

    Private PartSize As Long
    Private WritePosition As Long
    Private RecordsToRead As Long
    ''' <summary>
    ''' Address of the first record to read. GetPointer sets it and ReadPart uses it. A value above
    ''' WritePosition means the range wraps past the end of the part.
    ''' </summary>
    Private PointerStart As Long
    Private BlockSize As Short
    ''' <summary>
    ''' Length of one record in characters of the raw buffers that AddRecordToDatabase slices, and
    ''' in bytes for ReadPartSD. ReadPart asks MBdata for half of it per record.
    ''' </summary>
    Private RecordSize As Short

    ''' <summary>
    ''' When False, recorder timestamps are decoded without seconds. GetRecordedParameters sets it
    ''' from the M_Time_ setting.
    ''' </summary>
    Private RecorderShowSeconds As Boolean
    ''' <summary>
    ''' Insert command built by CreateDatabaseTable. It is set to Nothing when a read completes, so
    ''' CreateDatabaseTable must run again before each ReadPart or ReadPartSD.
    ''' </summary>
    Private DbCommand As OleDb.OleDbCommand

    Public Text As String
    Public DateOfFirstRecord As String
    Public TableName As String
    Public EnableFormat As Boolean
    Public Roll As Boolean
    Public Checked As Boolean
    Public CheckedForFormat As Boolean
    Public CheckedForExport As Boolean
    Public PartType As Byte
    Public ParamCount As Byte
    Public UsedRecords As Long
    Public Interval As Short
    Public ReportInfo As objReportPartInfo

    ''' <summary>
    ''' Recorder columns keyed 1..ParamCount. Entries also carry running state (CounterValue,
    ''' DecimalPlaces) that changes while records are inserted or displayed.
    ''' </summary>
    Public RecordedParameters As New Dictionary(Of Byte, objRecordingParam)
    ''' <summary>
    ''' Alarm definitions keyed by alarm number, plus the fixed entry 255. ValueIsOn and RowIndex
    ''' are per-query state used while alarm tables are built.
    ''' </summary>
    Public Alarms As New Dictionary(Of Byte, objAlarm)

    ''' <summary>
    ''' Copies the geometry and counters the caller passes and derives two flags from the hex
    ''' registers. For memory kinds 1 and 2 it also names the table. When the device is online it
    ''' also reads the stamp of the first record over the link. Other memory kinds leave TableName,
    ''' Text and DateOfFirstRecord unset.
    ''' </summary>
    Public Sub New(ByVal MyMainMemoObj As clsMemory, ByVal newKey As String, ByVal newPartType As Byte, _
                   ByVal newBlockSize As Short, ByVal newPartSize As Long, ByVal newRecordSize As Short, _
                   ByVal newInterval As Short, ByVal newWritePosition As Long, ByVal newUsedRecords As Long, _
                   ByVal EnabledStatusFlags As String, ByVal RollRegHex As String, ByVal DeviceIsOnline As Boolean)

        MainMemoObj = MyMainMemoObj
        TypeOM = MainMemoObj.TypeOM
        With MainMemoObj.DateFunctions
            Key = newKey
            PartType = newPartType
            BlockSize = newBlockSize
            PartSize = newPartSize
            WritePosition = newWritePosition
            UsedRecords = newUsedRecords
            RecordSize = newRecordSize
            Interval = newInterval
            ' EnabledStatusFlags goes through CodeHex first, and the decoded bit is subtracted
            ' from 1. A set bit for this part therefore gives EnableFormat False and a clear bit
            ' gives True.
            EnableFormat = 1 - DecodeSettMeas.Decode_Bit(DecodeSettMeas.CodeHex(EnabledStatusFlags, 4, ""), CShort(Key - 1), CShort(Key - 1))
            ' The roll flag is bit Key - 1 of RollRegHex, read directly without inversion.
            Roll = DecodeSettMeas.Decode_Bit(RollRegHex, CShort(Key - 1), CShort(Key - 1))

            Dim TimeStampSize As Long = 0
            Select Case xb_Deklaracije.MySMA.Devices.Item(TypeOM).Memory
                Case 1, 2
                    If DeviceIsOnline Then
                        If Roll Then
                            ' For a rolling part the stamp address is BlocksPerPart times
                            ' RecordsPerBlock, a block-aligned value derived from WritePosition. A
                            ' non-rolling part keeps TimeStampSize at 0 and reads address 0.
                            Dim RecordsPerBlock As Long = Int(Deli(BlockSize, RecordSize))
                            Dim BlocksPerPart As Long = Int(Deli(WritePosition, RecordsPerBlock)) + 1
                            TimeStampSize = BlocksPerPart * RecordsPerBlock

                            ' If the aligned address reaches or passes the end of the part, one
                            ' PartSize is subtracted to bring it back inside.
                            If TimeStampSize >= PartSize Then TimeStampSize = TimeStampSize - PartSize
                        End If
                        ' Reads 2 units at the computed address of part Key - 1. Only the leading
                        ' characters of the reply are used for the date.
                        Dim ASCii As String = MBdata(xb_Deklaracije.MySMA.Devices.Item(TypeOM).Memory, CShort(Key - 1), TimeStampSize, 2)
                        ' Memory kind 1 passes the 2 characters at position 3 to DecodeMemoryDate.
                        ' Kind 2 passes the first 4 characters to DecodeMemoryDate7.
                        If xb_Deklaracije.MySMA.Devices.Item(TypeOM).Memory = 1 Then
                            DateOfFirstRecord = .DecodeMemoryDate(Mid(ASCii, 3, 2))
                        Else
                            DateOfFirstRecord = .DecodeMemoryDate7(Left(ASCii, 4), 0, False)
                        End If
                    End If
                    Dim Cela() As String = New String() {"RecordsA", "RecordsB", "RecordsC", "RecordsD", "Alarms", _
                                                         "Q_Data", "", "Q_Report"}
                    ' Key 1 to 8 maps to index 0 to 7. Key 7 gives an empty table name, and a Key
                    ' outside 1..8 raises an index error.
                    TableName = Cela(CInt(Key - 1))
                    Text = xb_Deklaracije.ResLang.GetString("Res85_Part" & Key)
                ' Memory kinds 3 to 11 have empty branches, so the part keeps only the copied
                ' numbers and the two decoded flags.
                Case 3
                Case 4
                Case 5
                Case 6
                Case 7
                Case 8
                Case 9
                Case 10
                Case 11
            End Select
        End With
    End Sub

    '***********************************************************************************************************
    '***************************************** PART POINTER FUNCTIONS ******************************************
    '***********************************************************************************************************
    Public Function GetPointer(ByVal StartDate As Date, ByVal Template As String) As Long
        ' Works out where reading starts for the chosen template and stores it in PointerStart.
        ' Returns RecordsToRead times RecordSize.
        Dim StartDateMemo As Date
        StartDateMemo = StartDate

        ' Anomaly parts (type 3) start Q_Period weeks before StartDate. This matches the earlier
        ' window AddRecordToDatabase uses when it inserts them.
        If PartType = 3 Then StartDateMemo = DateAdd("ww", -(MainMemoObj.MemorySett.Settings.Item("Q_Period").Reg.Item(1).New_ValueDec), StartDateMemo)
        Select Case Template
            Case "Template1" 'BeginRecord = 1
                ' Starts UsedRecords before the write position and wraps below zero. Example:
                ' PartSize 1000, WritePosition 100 and UsedRecords 300 give -200, which becomes
                ' 800 after adding PartSize.
                PointerStart = WritePosition - UsedRecords
                If PointerStart < 0 Then PointerStart = PointerStart + PartSize
            Case "Template2"  'BeginRecord = absWritePointer + 1
                ' Only a rolling part moves to just after the write position. Otherwise
                ' PointerStart keeps the value it already had.
                If Roll Then
                    PointerStart = WritePosition + 1
                End If
            Case Else
                ' Memory type 1 finds the start by date through SeekPointer_MI7150. Other types
                ' ask the device through MBpointer with a packed date key.
                If MainMemoObj.MemoryType = 1 Then
                    PointerStart = SeekPointer_MI7150(CInt(Key - 1), StartDateMemo, RecordSize, PartSize, WritePosition, Roll)
                Else
                    ' Packs year mod 16 into 4 bits, month into 4 bits and day into 5 bits, then
                    ' shifts left by 17 bits (131072 = 2^17). Example: year remainder 4, month 3,
                    ' day 15 give 4*16+3 = 67, then 67*32+15 = 2159, then 2159*131072 = 282984448.
                    Dim Pointer As Long = (((StartDateMemo.Year Mod 16) * 16 + StartDateMemo.Month) * 32 + StartDateMemo.Day) * 131072
                    PointerStart = MBpointer(CShort(Key - 1), Pointer)
                    ' A reply of -1 raises run-time error 1 in the caller instead of returning a
                    ' pointer.
                    If PointerStart = -1 Then Error 1
                End If
        End Select

        ' Counts records from PointerStart forward to WritePosition and goes round the end of the
        ' part when needed. PointerStart 800, WritePosition 100 and PartSize 1000 give 100 + 200 =
        ' 300.
        If PointerStart <= WritePosition Then
            RecordsToRead = WritePosition - PointerStart
        Else
            RecordsToRead = WritePosition + (PartSize - PointerStart)
        End If
        ' The result is records times RecordSize. ReadPart does not use this return value; it
        ' reads PointerStart instead.
        Return RecordsToRead * RecordSize
    End Function
    Public ReadOnly Property UsedPercent() As Single
        Get
            ' An unsized part reports 0 percent, so Deli is never called with a zero or negative
            ' size.
            If PartSize <= 0 Then Return 0

            UsedPercent = Fmt(100 * Deli(UsedRecords, PartSize), 1)
        End Get
    End Property
    Public ReadOnly Property FreeText() As String
        Get
            If PartSize <= 0 Then Return ""
            ' A full part shows a dash instead of a remaining amount.
            If UsedRecords >= PartSize Then Return "-"
            ' Alarm and type 3 parts report free space as a record count. Other parts turn it into
            ' time using Interval.
            If PartType = eMemoryPartType.Alarm Or PartType = 3 Then
                Return Fmt(PartSize - UsedRecords, 0)
            Else
                ' Free records times Interval, split as minutes into days (1440) and hours (60).
                ' Example: 600 free records at Interval 15 give 9000 minutes, which is 6 days, 6
                ' hours and 0 minutes.
                Dim Minutes As Long = (PartSize - UsedRecords) * Interval
                Dim Days As Integer = Minutes \ 1440 'Number of days
                Minutes = Minutes - (Days * 1440)
                Dim Hours As Short = Minutes \ 60 'Number of hours
                Minutes = Minutes - (Hours * 60)

                ' With at least one whole day left, minutes are dropped and the text shows days
                ' and hours. Below a day it shows hours and minutes.
                If Days > 0 Then
                    Return Fmt(Days, 0) & xb_Deklaracije.ResLang.GetString("Res12_Time_14") & ", " & CInt(Hours) & xb_Deklaracije.ResLang.GetString("Res12_Time_10")
                Else
                    Return CInt(Hours) & xb_Deklaracije.ResLang.GetString("Res12_Time_10") & ", " & Minutes & xb_Deklaracije.ResLang.GetString("Res12_Time_07")
                End If
            End If
        End Get
    End Property


    '***********************************************************************************************************
    '***************************************** READ FUNCTIONS **************************************************
    '***********************************************************************************************************
    Public Function ReadPart() As Boolean
        ' Errors jump to L4. That handler ends the read only when BrFlag is 1; otherwise execution
        ' resumes after the failing statement.
        On Error GoTo L4
        frmStatusReadMemory.ChangeStatusText(TableName)

        Dim BlockCount As Long
        Dim MBText As String
        Dim MBReadSize As Short
        Dim ByteCount As Integer
        Dim CurAddress As Long
        Dim CurBlockSize As Long
        Dim ReadSize As Long

        Dim RecPerBlk As Double
        ' Half the record size is the amount asked from MBdata per record. ByteCount, twice that,
        ' drives the progress bar.
        RecPerBlk = RecordSize / 2
        ' Records per request default to 256 \ RecPerBlk. Example: RecordSize 20 gives RecPerBlk
        ' 10 and 25 records, so each MBdata call asks for 250 units.
        Dim MaxBlockSize As Long = 256 \ RecPerBlk

        ' DbCommand must already exist from CreateDatabaseTable. The connection belongs to the
        ' owning memory object.
        DbCommand.Connection = MainMemoObj.DbConnection

        Select Case MainMemoObj.MemoryType
            Case 2
                ' Memory type 2 uses smaller request limits: 59 for this one table setting and 123
                ' otherwise. Recorder parts with more than 34 units per record are raised to 2000.
                If xb_Deklaracije.MySMA.Devices.Item(TypeOM).TableSett = "MT510" Then
                    MaxBlockSize = 59 \ RecPerBlk
                Else
                    MaxBlockSize = 123 \ RecPerBlk
                    If (PartType = eMemoryPartType.Recorder) And (RecPerBlk > 34) Then MaxBlockSize = 2000 \ RecPerBlk
                End If
        End Select

        ' Quality parts first insert one report built from a separate device block, before the
        ' normal records.
        If PartType = eMemoryPartType.Quality Then ReadFirstQualityReport()
        ' Reading walks backwards from the write position, so buffers arrive in descending address
        ' order.
        CurAddress = WritePosition

        MBReadSize = MaxBlockSize * RecPerBlk
        ByteCount = MBReadSize * 2
        ' When the range wraps, this first pass covers addresses 0 up to WritePosition. The second
        ' pass below covers PointerStart up to PartSize.
        If PointerStart > WritePosition Then
            ReadSize = WritePosition
        Else
            ReadSize = WritePosition - PointerStart
        End If

        ' The loop runs BlockCount + 1 times, and the last pass takes the remainder. Example:
        ' ReadSize 60 with MaxBlockSize 25 gives blocks of 25, 25 and 10 at WritePosition-25, -50
        ' and -60.
        BlockCount = ReadSize \ MaxBlockSize
        For ind As Short = 0 To BlockCount
            If ind = BlockCount Then
                CurBlockSize = ReadSize - (BlockCount * MaxBlockSize)
            Else
                CurBlockSize = MaxBlockSize
            End If
            CurAddress = CurAddress - CurBlockSize
            MBReadSize = CurBlockSize * RecPerBlk
            ByteCount = MBReadSize * 2


            ' A zero remainder gives a zero-length request, which is skipped.
            If MBReadSize > 0 Then
10:             MBText = MBdata(MainMemoObj.MemoryType, CInt(Key - 1), CurAddress, MBReadSize)
                ' BrFlag 1 after any read stops the whole part with False.
                If BrFlag = 1 Then Return False

                ' An empty reply triggers one retry after On_Start. If that also comes back empty,
                ' the user chooses between retrying the same block from its first read and giving
                ' up.
                If MBText = "" Then
                    Komunikacija.MyComm.On_Start()
                    If BrFlag = 0 Then
                        MBText = MBdata(MainMemoObj.MemoryType, CInt(Key - 1), CurAddress, MBReadSize)
                        If BrFlag = 1 Then Return False
                        If MBText = "" Then
                            If BrFlag = 1 Then Return False
                            frmStatusReadMemory.WatchPause()
                            Komunikacija.MyComm.Off_Stop()
                            ' The watch is paused and the link stopped while the prompt is shown.
                            ' Both are restarted before the block is read again.
                            If MsgErrorReadFlash(Err.Number, Err.Description, Err.Source) Then
                                Komunikacija.MyComm.On_Start()
                                frmStatusReadMemory.WatchResume()
                                GoTo 10
                            Else
                                Return False
                            End If
                        Else
                            GoTo 1
                        End If
                    Else
                        Return False
                    End If
                Else
1:                  AddRecordToDatabase(MBText)
                    frmStatusReadMemory.StatusIncrement(ByteCount)
                End If
            End If
        Next

        ' Second pass for a wrapped range. It reads from the end of the part down to PointerStart,
        ' continuing the backward walk past address 0.
        If PointerStart > WritePosition Then
            MBReadSize = MaxBlockSize * RecPerBlk
            ByteCount = MBReadSize * 2
            ReadSize = PartSize - PointerStart
            BlockCount = ReadSize \ MaxBlockSize
            CurAddress = PartSize
            For ind As Short = 0 To BlockCount
                If ind = BlockCount Then
                    CurBlockSize = ReadSize - BlockCount * MaxBlockSize
                Else
                    CurBlockSize = MaxBlockSize
                End If
                CurAddress = CurAddress - CurBlockSize
                MBReadSize = CurBlockSize * RecPerBlk
                ByteCount = MBReadSize * 2

                If MBReadSize > 0 Then
20:                 MBText = MBdata(MainMemoObj.MemoryType, CInt(Key - 1), CurAddress, MBReadSize)
                    If BrFlag = 1 Then Return False
                    Dim pero As Integer = MBText.Length
                    ' Same retry scheme as the first pass, except the link is stopped and
                    ' restarted, with pending UI events processed, before the silent retry.
                    If MBText = "" Then
                        If BrFlag = 0 Then
                            If BrFlag = 1 Then Return False
                            Komunikacija.MyComm.Off_Stop()
                            Application.DoEvents()
                            Komunikacija.MyComm.On_Start()
                            MBText = MBdata(MainMemoObj.MemoryType, CInt(Key - 1), CurAddress, MBReadSize)
                            If BrFlag = 1 Then Return False
                            If MBText = "" Then
                                frmStatusReadMemory.WatchPause()
                                Komunikacija.MyComm.Off_Stop()
                                If MsgErrorReadFlash(Err.Number, Err.Description, Err.Source) Then
                                    Komunikacija.MyComm.On_Start()
                                    frmStatusReadMemory.WatchResume()
                                    GoTo 20
                                Else
                                    Return False
                                End If
                            Else
                                GoTo 2
                            End If
                        Else
                            Return False
                        End If
                    Else
2:                      AddRecordToDatabase(MBText)
                        frmStatusReadMemory.StatusIncrement(ByteCount)
                    End If
                End If
            Next
            ' The start pointer is reset once the wrapped tail has been read.
            PointerStart = 0
        End If

        ' Releases the insert command, so the next read needs CreateDatabaseTable again.
        DbCommand.Connection = Nothing
        DbCommand = Nothing
        Return True
L4:
        ' An error while BrFlag is 1 releases the command and reports failure.
        If BrFlag = 1 Then
            DbCommand.Connection = Nothing
            DbCommand = Nothing
            Return False
        End If
        ' Any other error continues with the next statement. A failed step is skipped and the
        ' loops carry on.
        Resume Next
    End Function
    Public Function ReadPartSD(ByVal Reader As System.IO.BinaryReader) As Boolean
        DbCommand.Connection = MainMemoObj.DbConnection

        ' This part's records start at the reader's current position and fill PartSize consecutive
        ' slots of RecordSize bytes.
        Dim Pointer As Long = Reader.BaseStream.Position
        RecordsToRead = PartSize
        ' Slots are visited from last to first. Each is converted to a string and inserted, and
        ' the status bar moves one step per record.
        For ind As Integer = RecordsToRead - 1 To 0 Step -1
            Reader.BaseStream.Position = Pointer + ind * RecordSize
            Dim ASCii As String = BitArray2Unicode(Reader.ReadBytes(RecordSize), 0, RecordSize)
            AddRecordToDatabase(ASCii)
            MdiStatusBar_Povecaj(1)
        Next
        ' Leaves the stream just past this part, so the next part can be read from the same
        ' reader.
        Reader.BaseStream.Position = Pointer + (RecordsToRead * RecordSize)
        DbCommand.Connection = Nothing
        DbCommand = Nothing
        Return True
    End Function

    '***********************************************************************************************************
    '***************************************** DATABASE CREATE TABLE *******************************************
    '***********************************************************************************************************
    Public Sub CreateDatabaseTable(ByVal Db As OleDb.OleDbConnection)
        Dim RecordsTxt, ValuesTxt As String
        Dim sCom As OleDb.OleDbCommand


        ' Every table starts with T_Stamp. The CREATE text, the INSERT column list, the
        ' placeholder list and DbCommand.Parameters grow side by side, so their order stays
        ' aligned.
        Dim sqlText As String = "CREATE TABLE [" & TableName & "] ([T_Stamp] SMALLDATETIME"
        RecordsTxt = "INSERT INTO [" & TableName & "] ([T_Stamp]"
        ValuesTxt = "?"
        DbCommand = New OleDb.OleDbCommand
        ' OleDb binds ? placeholders by position, so parameters must be added in column order. The
        ' names only serve to set values later.
        DbCommand.Parameters.Add("T_Stamp", OleDb.OleDbType.Date)

        Select Case PartType
            Case eMemoryPartType.Recorder
                ParamCount = MainMemoObj.MemorySett.GetRecorderParamsCount(Key, Nothing)
                ' One DOUBLE column per recorded parameter, named Record1 upward. ParamCount is
                ' kept on the object as well.
                For ind As Byte = 1 To ParamCount
                    sqlText = sqlText & ", [Record" & ind & "] DOUBLE"
                    RecordsTxt = RecordsTxt & ", [Record" & ind & "]"
                    ValuesTxt = ValuesTxt & ",?"
                    DbCommand.Parameters.Add("Record" & ind, OleDb.OleDbType.Double)
                Next
            Case eMemoryPartType.Alarm
                sqlText = sqlText & ", [AlNo] DOUBLE, [Status] BIT"
                RecordsTxt = RecordsTxt & ", [AlNo], [Status]"
                ' For fixed layouts the placeholder list is written out whole, with T_Stamp
                ' counted as the first ?.
                ValuesTxt = "?,?,?"
                DbCommand.Parameters.Add("AlNo", OleDb.OleDbType.Double)
                DbCommand.Parameters.Add("Status", OleDb.OleDbType.Boolean)
            Case 3
                sqlText = sqlText & ", [StartMili] INT, [End] SMALLDATETIME, [EndMili] INT, [Code] TINYINT, [Phase] TINYINT, [Value1] SINGLE, [Value2] SINGLE, [Flag] BIT"
                RecordsTxt = RecordsTxt & ", [StartMili], [End], [EndMili], [Code], [Phase], [Value1], [Value2], [Flag]"
                ValuesTxt = "?,?,?,?,?,?,?,?,?"
                DbCommand.Parameters.Add("StartMili", OleDb.OleDbType.Integer)
                DbCommand.Parameters.Add("End", OleDb.OleDbType.Date)
                DbCommand.Parameters.Add("EndMili", OleDb.OleDbType.Integer)
                DbCommand.Parameters.Add("Code", OleDb.OleDbType.TinyInt)
                DbCommand.Parameters.Add("Phase", OleDb.OleDbType.TinyInt)
                DbCommand.Parameters.Add("Value1", OleDb.OleDbType.Single)
                DbCommand.Parameters.Add("Value2", OleDb.OleDbType.Single)
                DbCommand.Parameters.Add("Flag", OleDb.OleDbType.Boolean)
            Case eMemoryPartType.Quality
                sqlText = sqlText + ", [Start] SMALLDATETIME, [Duration] INT, [Parameter] TINYINT, [Phase] TINYINT, [Period] SINGLE, [Year] SINGLE, [Status] TINYINT"
                RecordsTxt = RecordsTxt + ", [Start], [Duration], [Parameter], [Phase], [Period], [Year], [Status]"
                ValuesTxt = "?,?,?,?,?,?,?,?"
                DbCommand.Parameters.Add("Start", OleDb.OleDbType.DBDate)
                DbCommand.Parameters.Add("Duration", OleDb.OleDbType.Integer)
                DbCommand.Parameters.Add("Parameter", OleDb.OleDbType.TinyInt)
                DbCommand.Parameters.Add("Phase", OleDb.OleDbType.TinyInt)
                DbCommand.Parameters.Add("Period", OleDb.OleDbType.Single)
                DbCommand.Parameters.Add("Year", OleDb.OleDbType.Single)
                DbCommand.Parameters.Add("Status", OleDb.OleDbType.TinyInt)
        End Select

        sqlText = sqlText & ")"
        RecordsTxt = RecordsTxt & ") VALUES ("

        sCom = New OleDb.OleDbCommand(sqlText, Db)
        sCom.ExecuteNonQuery()

        ' Each known type gets one index named Index1 over its timestamp and key columns.
        Select Case PartType
            Case eMemoryPartType.Recorder
                sqlText = "CREATE INDEX Index1 ON " & TableName & " (T_Stamp)"
            Case eMemoryPartType.Alarm
                sqlText = "CREATE INDEX Index1 ON " & TableName & " (T_Stamp, AlNo, Status);"
            Case 3
                sqlText = "CREATE INDEX Index1 ON " & TableName & " (T_Stamp, StartMili, Code, Phase);"
            Case eMemoryPartType.Quality
                sqlText = "CREATE INDEX Index1 ON " & TableName & " (T_Stamp, Start, Parameter, Phase);"
            Case Else
                ' Other types leave with the table created but no insert text, so DbCommand has no
                ' CommandText.
                Exit Sub
        End Select

        sCom = New OleDb.OleDbCommand(sqlText, Db)
        sCom.ExecuteNonQuery()

        ' Only here is the insert finished, for an alarm table in the form INSERT INTO [name]
        ' ([T_Stamp], [AlNo], [Status]) VALUES (?,?,?).
        DbCommand.CommandText = RecordsTxt & ValuesTxt & ")"
    End Sub

    '***********************************************************************************************************
    '***********************************************************************************************************
    '***********************************************************************************************************
    Public Sub GetRecordedParameters()
        ' Seconds are shown by default. They are hidden only for recorder parts whose M_Time_
        ' setting is above zero.
        RecorderShowSeconds = True
        Dim RecNoStr As String
        Dim RecNoByte As Byte

        Select Case PartType
            Case eMemoryPartType.Recorder
                ' Key + 64 turns the numeric key into a letter: Key 1 gives A and Key 2 gives B.
                ' The letter picks the M_Time_ and M_Rec_ settings.
                RecNoStr = ChrW(Key + 64)
                If MainMemoObj.MemorySett.Settings.ContainsKey("M_Time_" & RecNoStr) Then
                    If MainMemoObj.MemorySett.Settings.Item("M_Time_" & RecNoStr).Reg.Item(1).New_ValueDec > 0 Then
                        RecorderShowSeconds = False
                    End If
                End If

                RecordedParameters.Clear()
                Dim tmpHarNo As New List(Of Short)
                ' GetRecorderParamsCount fills tmpHarNo. If it stays empty, columns are defined by
                ' M_Rec_ settings; otherwise by harmonic numbers.
                ParamCount = MainMemoObj.MemorySett.GetRecorderParamsCount(Key, tmpHarNo)

                For RecNoByte = 1 To ParamCount
                    If tmpHarNo.Count = 0 Then
                        ' Registers 1 and 2 of M_Rec_ plus letter plus index give the two defining
                        ' values, for example M_Rec_A3 for the third column of part A.
                        RecordedParameters.Add(RecNoByte, New objRecordingParam(RecNoByte, MainMemoObj.MemorySett.Settings.Item("M_Rec_" & RecNoStr & RecNoByte).Reg.Item(1).New_ValueDec, MainMemoObj.MemorySett.Settings.Item("M_Rec_" & RecNoStr & RecNoByte).Reg.Item(2).New_ValueDec, MainMemoObj.MemorySett, MainMemoObj.InfoSett, RecNoStr))
                    Else
                        ' With harmonic numbers, list entry RecNoByte - 1 is used, with 4 as the
                        ' fixed second argument.
                        RecordedParameters.Add(RecNoByte, New objRecordingParam(RecNoByte, tmpHarNo(RecNoByte - 1), 4, MainMemoObj.MemorySett, MainMemoObj.InfoSett, RecNoStr))
                    End If
                Next
            Case eMemoryPartType.Alarm
                Alarms.Clear()
                For Each myAlSetting As KeyValuePair(Of String, objSetting) In MainMemoObj.MemorySett.Settings
                    ' Settings whose key starts with A_Alarm define alarms. The number is the text
                    ' after those 7 characters, so A_Alarm12 gives 12.
                    If myAlSetting.Key Like "A_Alarm*" Then
                        Dim myAlNo As Byte = Right(myAlSetting.Key, myAlSetting.Key.Length - 7)
                        ' A setting text of "-" marks an unused alarm and adds nothing.
                        If myAlSetting.Value.Text <> "-" Then
                            Dim myAlarm As objAlarm
                            myAlarm = New objAlarm(myAlNo, myAlSetting.Value.Text)
                            Alarms.Add(myAlNo, myAlarm)
                            DecodeSettMeas.Decode_Alarms(myAlSetting.Key, MainMemoObj.MemorySett, myAlarm.Reg)
                        End If
                    End If
                Next
                Dim myAlarm255 As objAlarm
                ' Entry 255 is added after the configured alarms. It follows the record Status
                ' flag rather than a bit of AlNo.
                myAlarm255 = New objAlarm(255, xb_Deklaracije.ResLang.GetString("Res85_SupplyInterruption"))
                myAlarm255.Reg.IdentNortaVio = "PowerOff"
                myAlarm255.Reg.Unit = "STAT_ALM"
                Alarms.Add(255, myAlarm255)
        End Select
    End Sub

    '***********************************************************************************************************
    '***********************************************************************************************************
    '***********************************************************************************************************
    Private Sub AddRecordToDatabase(ByVal Buffer As String)
        ' An empty buffer inserts nothing.
        If Buffer = "" Then Exit Sub
        Dim MyStatusFlag As Boolean = False
        Dim MyRecordCount As Short
        Dim MyTimeStampStr As String = ""
        ' Buffer length divided by RecordSize, converted to Short with rounding. Records are then
        ' taken from last to first.
        MyRecordCount = Buffer.Length / RecordSize

        Select Case PartType
            Case eMemoryPartType.Recorder
                For ind As Short = MyRecordCount To 1 Step -1
                    Dim oneRec As String = Mid(Buffer, (ind - 1) * RecordSize + 1, RecordSize)
                    ' The first 4 characters of a record hold its timestamp, and decoding also
                    ' sets MyStatusFlag.
                    MyTimeStampStr = MainMemoObj.DateFunctions.DecodeTimeStampMemoryRecord(Left(oneRec, 4), MainMemoObj.MemoryType, MyStatusFlag, RecorderShowSeconds)
                    DbCommand.Parameters.Item("T_Stamp").Value = MyTimeStampStr

                    If IsDate(MyTimeStampStr) Then
                        ' A recorder row is inserted only when its stamp lies between
                        ' ReadingStartDate and DeviceDate and the status flag is clear.
                        If (CDate(MyTimeStampStr) >= MainMemoObj.ReadingStartDate) And (CDate(MyTimeStampStr) <= MainMemoObj.DeviceDate) And (MyStatusFlag = False) Then
                            oneRec = Right(oneRec, oneRec.Length - 4)
                            ' After the stamp each value takes 2 characters, so a 24-character
                            ' record holds 10 values.
                            Dim MyDataCount As Byte = oneRec.Length / 2
                            Dim MyIntValue As Integer
                            Dim MyDecodedValue As Double
                            For i As Short = 1 To MyDataCount
                                MyIntValue = DecodeSettMeas.DecodeT1(Mid(oneRec, 2 * i - 1, 2))

                                ' Signed parameters are scaled by 1/100 and converted by
                                ' GetProc2Value. The rest go through EnergijaMod20, which rebuilds
                                ' a full counter from the stored remainder.
                                If RecordedParameters.Item(i).Decode = "Signed" Then
                                    MyIntValue = DecodeSettMeas.Decode_SignedInteger(MyIntValue)
                                    MyDecodedValue = MainMemoObj.MemorySett.Proc100.GetProc2Value(RecordedParameters.Item(i).ParamCode, MyIntValue / 100, RecordedParameters.Item(i).P100_Tip, RecordedParameters.Item(i).P100_Value, False)
                                Else
                                    MyIntValue = DecodeSettMeas.Decode_SignedInteger(MyIntValue)
                                    MyDecodedValue = EnergijaMod20(i, MyIntValue)
                                End If
                                DbCommand.Parameters.Item(RecordedParameters.Item(i).FieldName).Value = MyDecodedValue
                            Next
                            ' ExecuteScalar runs the insert, and its result is ignored.
                            DbCommand.ExecuteScalar()
                        End If
                    End If
                Next
            Case eMemoryPartType.Alarm
                For ind As Short = MyRecordCount To 1 Step -1
                    Dim oneRec As String = Mid(Buffer, (ind - 1) * RecordSize + 1, RecordSize)
                    MyTimeStampStr = MainMemoObj.DateFunctions.DecodeTimeStampMemoryRecord(Left(oneRec, 4), MainMemoObj.MemoryType, MyStatusFlag, True)
                    DbCommand.Parameters.Item("T_Stamp").Value = MyTimeStampStr

                    If IsDate(MyTimeStampStr) Then
                        If (CDate(MyTimeStampStr) >= MainMemoObj.ReadingStartDate) And (CDate(MyTimeStampStr) <= MainMemoObj.DeviceDate) Then
                            oneRec = Right(oneRec, oneRec.Length - 4)
                            Dim aNo As Double = 0
                            ' A 2-character alarm field is decoded with DecodeT1. A longer field
                            ' has its two halves swapped before DecodeT3.
                            If oneRec.Length = 2 Then
                                aNo = DecodeSettMeas.DecodeT1(oneRec)
                            Else
                                aNo = DecodeSettMeas.DecodeT3(Right(oneRec, 2) & Left(oneRec, 2))
                            End If
                            DbCommand.Parameters.Item("AlNo").Value = aNo
                            DbCommand.Parameters.Item("Status").Value = MyStatusFlag
                            DbCommand.ExecuteNonQuery()
                        End If
                    End If
                Next

            Case 3
                Dim QualityRepPeriod As Byte
                Dim QualityRepStandard As Byte
                Dim QualityFreq As Short
                Dim QualityVoltage As Double
                Dim DateToNow As Date
                Dim AnomalyCode As Short
                Dim AnomalyFaza As Byte
                Dim AnomalyEndMiliSec As Integer
                Dim AnomalyTimeOffset As Byte
                Dim AnomalyRecordCount As Integer
                Dim AnomalyFlag As Boolean
                Dim AnomalyValue As Single
                Dim AnomalyValue2 As Single
                Dim AnomalyEndTime As Date
                Dim AnomalyStartTime As Date
                Dim AnomalyStartMiliSec As Short
                Dim NumberOfOffsetSeconds As Long


                ' This branch needs the Q_Standard, Q_Period, Q_Frequency and Q_Voltage settings;
                ' a missing key throws.
                QualityRepStandard = MainMemoObj.MemorySett.Settings("Q_Standard").Reg.Item(1).New_ValueDec
                QualityRepPeriod = MainMemoObj.MemorySett.Settings("Q_Period").Reg.Item(1).New_ValueDec
                ' Nominal frequency is the setting times 10 plus 50, so setting 0 gives 50 and
                ' setting 1 gives 60.
                QualityFreq = (MainMemoObj.MemorySett.Settings("Q_Frequency").Reg.Item(1).New_ValueDec * 10) + 50
                QualityVoltage = CDbl(MainMemoObj.MemorySett.Settings("Q_Voltage").Text)

                AnomalyRecordCount = 0
                AnomalyCode = 0
                AnomalyFaza = 0
                AnomalyTimeOffset = 0
                AnomalyFlag = False
                ' Only report standard 1 inserts anomalies. Other standards leave the buffer
                ' unused.
                If QualityRepStandard = 1 Then
                    ' Anomalies are kept from Q_Period weeks before ReadingStartDate, so an event
                    ' that began in the previous period still appears.
                    DateToNow = DateAdd("ww", -QualityRepPeriod, MainMemoObj.ReadingStartDate)
                    For ind As Short = MyRecordCount To 1 Step -1
                        Dim oneRec As String = Mid(Buffer, (ind - 1) * RecordSize + 1, RecordSize)
                        MyTimeStampStr = MainMemoObj.DateFunctions.DecodeMemoryDate7(Left(oneRec, 4), AnomalyRecordCount, False)
                        If IsDate(MyTimeStampStr) Then
                            ' Characters 7-8 carry the phase, flag and time-offset bits and the
                            ' anomaly code.
                            AnomalyCode = DecodeAnamaly(Mid(oneRec, 7, 2), AnomalyFaza, AnomalyTimeOffset, AnomalyFlag)
                            AnomalyStartMiliSec = 0
                            AnomalyEndMiliSec = 0
                            ' For 10-character records the start lies NumberOfOffsetSeconds
                            ' seconds from the stamp. That value is built from the count, minus
                            ' twice the field at position 5, plus the offset bit.
                            If RecordSize = 10 Then
                                NumberOfOffsetSeconds = AnomalyRecordCount - (DecodeSettMeas.DecodeT1(Mid(oneRec, 5, 2)) * 2) + AnomalyTimeOffset
                                AnomalyEndTime = CDate(MyTimeStampStr)
                                AnomalyStartTime = AnomalyEndTime.AddSeconds(NumberOfOffsetSeconds)
                                AnomalyEndTime = AnomalyEndTime.AddSeconds(AnomalyRecordCount)
                            ElseIf RecordSize = 14 Then
                                AnomalyEndTime = CDate(MyTimeStampStr)
                                AnomalyEndTime = AnomalyEndTime.AddSeconds(AnomalyRecordCount)
                                AnomalyEndMiliSec = DecodeSettMeas.DecodeT1(Mid(oneRec, 5, 2))
                                If AnomalyEndMiliSec > 999 Then AnomalyEndMiliSec = 999
                                AnomalyEndTime = AnomalyEndTime.AddMilliseconds(AnomalyEndMiliSec)
                                NumberOfOffsetSeconds = DecodeSettMeas.DecodeLong32(Mid(oneRec, 11, 4)) 'TimeOffset
                                AnomalyStartTime = AnomalyEndTime.AddMilliseconds(-NumberOfOffsetSeconds)
                                AnomalyStartMiliSec = AnomalyStartTime.Millisecond
                            End If

                            ' T_Stamp receives the earlier (start) instant and End the decoded
                            ' stamp.
                            DbCommand.Parameters.Item("T_Stamp").Value = AnomalyStartTime
                            DbCommand.Parameters.Item("StartMili").Value = AnomalyStartMiliSec
                            DbCommand.Parameters.Item("End").Value = AnomalyEndTime
                            DbCommand.Parameters.Item("EndMili").Value = AnomalyEndMiliSec
                            DbCommand.Parameters.Item("Code").Value = AnomalyCode
                            DbCommand.Parameters.Item("Phase").Value = AnomalyFaza
                            ' Value1 is the signed field at position 9 divided by 100, shown as a
                            ' percent column. Value2 turns it into an absolute value for frequency
                            ' and voltage codes.
                            AnomalyValue = DecodeSettMeas.Decode_SignedInteger(DecodeSettMeas.DecodeT1(Mid(oneRec, 9, 2))) / 100
                            AnomalyValue2 = 0
                            Select Case AnomalyCode
                                Case 71, 72 'Frequency
                                    ' Example: Value1 2.5 at nominal 50 gives Value2 1.25. Voltage
                                    ' codes use Q_Voltage the same way, so 10 at 230 gives 23.
                                    ' Other codes keep Value2 at 0.
                                    AnomalyValue2 = (AnomalyValue * QualityFreq) / 100
                                Case 75, 76, 80 To 82, 85, 95, 96 'Voltages
                                    AnomalyValue2 = (AnomalyValue * QualityVoltage) / 100
                            End Select
                            DbCommand.Parameters.Item("Value1").Value = AnomalyValue
                            DbCommand.Parameters.Item("Value2").Value = AnomalyValue2
                            DbCommand.Parameters.Item("Flag").Value = AnomalyFlag

                            ' A row is inserted only when its start falls between DateToNow and
                            ' DeviceDate.
                            If (AnomalyStartTime >= DateToNow) And (AnomalyStartTime <= MainMemoObj.DeviceDate) Then DbCommand.ExecuteNonQuery()

                        End If
                    Next
                End If
            Case eMemoryPartType.Quality
                Dim QualityRepStandard As Byte = MainMemoObj.MemorySett.Settings("Q_Standard").Reg.Item(1).New_ValueDec
                ' Standard 1 only. LoadQualityDatabase is called first, and QualityParams then
                ' lists the values taken from each record.
                If QualityRepStandard = 1 Then
                    MainMemoObj.LoadQualityDatabase(QualityRepStandard, RecordSize)
                    Dim DateLimit As Date = MainMemoObj.DeviceDate
                    ' The upper limit is DeviceDate plus Q_Period weeks, so reports stamped after
                    ' the device date are still accepted.
                    DateLimit = DateLimit.AddDays(MainMemoObj.MemorySett.Settings("Q_Period").Reg.Item(1).New_ValueDec * 7)
                    Dim RepNumberStart, RepNumberEnd As String
                    For ind As Short = MyRecordCount To 1 Step -1
                        Dim oneRec As String = Mid(Buffer, (ind - 1) * RecordSize + 1, RecordSize)
                        ' The first half of a record holds period values and the second half year
                        ' values at the same offsets. The first 4 characters also give the report
                        ' stamp.
                        RepNumberStart = Left(oneRec, oneRec.Length / 2)
                        RepNumberEnd = Right(oneRec, oneRec.Length / 2)
                        MyTimeStampStr = MainMemoObj.DateFunctions.DecodeMemoryDate7(Left(oneRec, 4), 0, MyStatusFlag)
                        If IsDate(MyTimeStampStr) Then
                            If CDate(MyTimeStampStr) >= MainMemoObj.ReadingStartDate And CDate(MyTimeStampStr) <= DateLimit Then
                                ' Start date comes from the 4 characters at position 5 of the
                                ' first half, and the duration from position 9.
                                Dim StartDate As Date = MainMemoObj.DateFunctions.DecodeTimeStampMemoryRecord(Mid(RepNumberStart, 5, 4), MainMemoObj.MemoryType, False, True)
                                Dim DurationSeconds As Integer = DecodeSettMeas.DecodeT1(Mid(RepNumberStart, 9, 2))

                                For Each paramItem As KeyValuePair(Of String, objQualityParam) In MainMemoObj.QualityParams
                                    Dim MaxPhase As Byte = 1
                                    If paramItem.Value.Phase3 = True Then MaxPhase = 3
                                    For MyPhase As Byte = 1 To MaxPhase
                                        DbCommand.Parameters.Item("T_Stamp").Value = MyTimeStampStr
                                        DbCommand.Parameters.Item("Start").Value = StartDate
                                        DbCommand.Parameters.Item("Duration").Value = DurationSeconds
                                        DbCommand.Parameters.Item("Parameter").Value = paramItem.Key
                                        DbCommand.Parameters.Item("Phase").Value = MyPhase

                                        ' Phase values sit 2 characters apart from BinaryPosition.
                                        ' Percent parameters are divided by 100.
                                        Dim ValuePeriodSingle As Single = DecodeSettMeas.DecodeT1(Mid(RepNumberStart, paramItem.Value.BinaryPosition + ((MyPhase - 1) * 2), 2))
                                        If paramItem.Value.Percent = True Then ValuePeriodSingle = ValuePeriodSingle / 100
                                        Dim ValueYearSingle As Single = DecodeSettMeas.DecodeT1(Mid(RepNumberEnd, paramItem.Value.BinaryPosition + ((MyPhase - 1) * 2), 2))
                                        If paramItem.Value.Percent = True Then ValueYearSingle = ValueYearSingle / 100

                                        DbCommand.Parameters.Item("Period").Value = ValuePeriodSingle
                                        DbCommand.Parameters.Item("Year").Value = ValueYearSingle
                                        ' Boolean True is -1, and -1 And 1 is 1. A set flag
                                        ' therefore stores 1 and a clear one stores 2.
                                        DbCommand.Parameters.Item("Status").Value = 2 - (MyStatusFlag And 1)
                                        DbCommand.ExecuteNonQuery()
                                    Next
                                Next

                                For Each paramItem As KeyValuePair(Of String, objQualityParam) In MainMemoObj.QualityParams
                                    Dim MyPhase As Byte = 0
                                    ' A parameter with a MultiPhasePosition adds a phase 0 row.
                                    ' This happens only if (position + 1) * 2 fits within
                                    ' RecordSize.
                                    If paramItem.Value.MultiPhasePosition > 0 Then
                                        If ((paramItem.Value.MultiPhasePosition + 1) * 2) <= RecordSize Then
                                            DbCommand.Parameters.Item("T_Stamp").Value = MyTimeStampStr
                                            DbCommand.Parameters.Item("Start").Value = StartDate
                                            DbCommand.Parameters.Item("Duration").Value = DurationSeconds
                                            DbCommand.Parameters.Item("Parameter").Value = paramItem.Key
                                            DbCommand.Parameters.Item("Phase").Value = MyPhase

                                            Dim ValuePeriodSingle As Single = DecodeSettMeas.DecodeT1(Mid(RepNumberStart, paramItem.Value.MultiPhasePosition, 2))
                                            Dim ValueYearSingle As Single = DecodeSettMeas.DecodeT1(Mid(RepNumberEnd, paramItem.Value.MultiPhasePosition, 2))
                                            DbCommand.Parameters.Item("Period").Value = ValuePeriodSingle
                                            DbCommand.Parameters.Item("Year").Value = ValueYearSingle
                                            DbCommand.Parameters.Item("Status").Value = 2 - (MyStatusFlag And 1)
                                            DbCommand.ExecuteNonQuery()
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
        End Select
    End Sub
    Private Sub ReadFirstQualityReport()
        Dim MyTimeStampStr As String
        Dim MyTimeStampStr2 As String
        Dim MyStartDate As Date
        Dim MyEndDate As Date
        ' The block command depends on the record size; size 212 uses the second value.
        Dim ReadCmd As Long = 30601
        If RecordSize = 212 Then ReadCmd = 33201

        Dim ASCii As String
        Dim StartRepNumber As String
        Dim EndRepNumber As String
        Dim MySerNumber As String

        ' Asks for RecordSize/2 - 1 units. The reply carries two dates, at positions 5-8 and 9-12,
        ' each split into two words for Decode_DateT10.
        ASCii = Komunikacija.MyComm.ReadBlock(ReadCmd, CByte((RecordSize / 2) - 1))
        StartRepNumber = Hex(DecodeT1(Mid(ASCii, 5, 2)))
        EndRepNumber = Hex(DecodeT1(Mid(ASCii, 7, 2)))
        MyStartDate = DecodeSettMeas.Decode_DateT10(StartRepNumber.PadLeft(4, "0"), EndRepNumber.PadLeft(4, "0"))
        ' Rebuilds a 16-bit date word: "00", then 4 bits of (year - 2000) mod 16, 4 of month, 5 of
        ' day and a trailing 0. Year remainder 4, month 3, day 15 give 0001000011011110, which is
        ' 4318.
        MySerNumber = "00" & Convert.ToString((MyStartDate.Year - 2000) Mod 16, 2).PadLeft(4, "0") & _
                        Convert.ToString(MyStartDate.Month, 2).PadLeft(4, "0") & _
                        Convert.ToString(MyStartDate.Day, 2).PadLeft(5, "0") & "0"

        MySerNumber = CodeT1(0) & CodeT1(Convert.ToInt32(MySerNumber, 2))

        StartRepNumber = Hex(DecodeT1(Mid(ASCii, 9, 2)))
        EndRepNumber = Hex(DecodeT1(Mid(ASCii, 11, 2)))
        MyEndDate = DecodeSettMeas.Decode_DateT10(StartRepNumber.PadLeft(4, "0"), EndRepNumber.PadLeft(4, "0"))
        ' The end date uses the prefix "10", which adds 32768, so the same date gives 37086.
        MyTimeStampStr2 = "10" & Convert.ToString((MyEndDate.Year - 2000) Mod 16, 2).PadLeft(4, "0") & _
                        Convert.ToString(MyEndDate.Month, 2).PadLeft(4, "0") & _
                        Convert.ToString(MyEndDate.Day, 2).PadLeft(5, "0") & "0"
        MyTimeStampStr2 = CodeT1(0) & CodeT1(Convert.ToInt32(MyTimeStampStr2, 2))

        ' Header: end word, start word, then minutes from the start date to DeviceDate divided by
        ' 10. It becomes the shared prefix of both halves.
        MySerNumber = MyTimeStampStr2 & MySerNumber & CodeT1(Int(DateDiff(DateInterval.Minute, MyStartDate, MainMemoObj.DeviceDate)) \ 10)

        MyTimeStampStr = MySerNumber
        ' The first 18 characters of the reply are dropped.
        ASCii = Right(ASCii, ASCii.Length - 18)

        ' Each 4-character group gives 2 characters to the first half and 2 to the second. Mid
        ' past the end returns an empty string, so extra iterations add nothing.
        For i As Short = 1 To ASCii.Length
            MySerNumber = MySerNumber & Mid(ASCii, (4 * i) - 3, 2)
            MyTimeStampStr = MyTimeStampStr & Mid(ASCii, (4 * i) - 1, 2)
        Next

        ' The two halves joined form one record in the split-half layout that the quality branch
        ' of AddRecordToDatabase reads.
        AddRecordToDatabase(MySerNumber & MyTimeStampStr)
    End Sub

    '***********************************************************************************************************
    '************************************* DECODE DATA FUNCTIONS ***********************************************
    '***********************************************************************************************************
    Private Function DecodeAnamaly(ByVal Value As String, ByRef Faza As Byte, ByRef TimeOffset As Byte, _
                                   ByRef Flag As Boolean) As Short
        ' Works on the hex of the first character's code: positions 0-1 give the phase, 6 the flag
        ' and 7 the time offset. The second character's code is returned as the anomaly code.
        Dim MyHexBin As String = Hex(AscW(Left(Value, 1)))
        Faza = DecodeSettMeas.Decode_Bit(MyHexBin, 0, 1) + 1
        ' A phase field of 3 plus one gives 4, which is stored as 0. GetDataTable shows phase 0 as
        ' multi-phase.
        If Faza = 4 Then Faza = 0
        Flag = DecodeSettMeas.Decode_Bit(MyHexBin, 6, 6)
        TimeOffset = DecodeSettMeas.Decode_Bit(MyHexBin, 7, 7)
        Return AscW(Right(Value, 1))
    End Function
    ''' <summary>
    ''' Records store counters modulo 20000, and this rebuilds the full value from the last known
    ''' CounterValue. Example: counter 45000 has remainder 5000 and 2 whole periods, so a stored
    ''' 6000 gives 46000.
    ''' </summary>
    Private Function EnergijaMod20(ByVal ParamIndex As Byte, ByVal Procent As Integer) As Double
        Dim EnegyValue As Double = RecordedParameters.Item(ParamIndex).CounterValue
        Dim EnergyExponent As Short = RecordedParameters.Item(ParamIndex).CounterExponent

        Dim NewMod20 As Integer = EnegyValue Mod 20000
        Dim Power20Coeff As Integer = EnegyValue \ 20000
        Dim DeltaPercent As Integer = NewMod20 - Procent

        ' A remainder 10000 or more away means a period boundary was crossed, and the closer of
        ' one period up or down is chosen. Counter 41000 with stored 19000 gives 79000 or 39000;
        ' 39000 is nearer.
        If Math.Abs(DeltaPercent) >= 10000 Then
            Dim TempValue1 As Double = ((Power20Coeff + 1) * 20000) + Procent 'Previous counter period
            Dim TempValue2 As Double = ((Power20Coeff - 1) * 20000) + Procent 'Next counter period

            If Math.Abs(EnegyValue - TempValue2) < Math.Abs(EnegyValue - TempValue1) Then
                EnegyValue = TempValue2
            Else
                EnegyValue = TempValue1
            End If
        Else
            EnegyValue = (Power20Coeff * 20000) + Procent
        End If
        ' The rebuilt counter is stored back, so each record is resolved against the one handled
        ' just before it. The result is scaled by 10 to the CounterExponent.
        RecordedParameters.Item(ParamIndex).CounterValue = EnegyValue
        Return EnegyValue * 10 ^ EnergyExponent
    End Function

    '***********************************************************************************************************
    '***********************************************************************************************************
    '***********************************************************************************************************
    Public Function GetDataTable(ByVal StartDate As Date, ByVal EndDate As Date, ByVal StatusBar As Boolean, ByVal ExportNortaVio As Boolean) As DataTable
        ' Builds the display or export table for T_Stamp from StartDate up to but excluding
        ' EndDate. With ExportNortaVio, plain DataColumns with fixed captions and raw values
        ' replace the formatted columns. The connection is opened if closed and closed again
        ' before returning.
        Dim StartDateTxt As String
        Dim EndDateTxt As String

        Dim newTable As New DataTable
        Dim newColumn As DataColumn
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader

        ' With StatusBar on, anomaly parts widen the start by Q_Period weeks, as when reading.
        If (PartType = 3) And StatusBar = True Then StartDate = StartDate.AddDays(-7 * MainMemoObj.MemorySett.Settings.Item("Q_Period").Reg.Item(1).New_ValueDec)
        StartDateTxt = Date2SQL(StartDate)
        EndDateTxt = Date2SQL(EndDate)

        ' Opens the shared connection if it is closed; it is closed again before returning.
        If MainMemoObj.DbConnection.State = ConnectionState.Closed Then MainMemoObj.DbConnection.Open()
        Dim RecCount As Long = 0

        Select Case PartType
            Case eMemoryPartType.Recorder
                newColumn = New objDataColumn("T_Stamp", Type.GetType("System.DateTime"), _
                    xb_Deklaracije.ResLang.GetString("Res12_Time_61"), 20)
                If ExportNortaVio Then
                    newColumn = New DataColumn("T_Stamp", Type.GetType("System.DateTime"))
                    newColumn.Caption = "Time"
                End If
                newTable.Columns.Add(newColumn)

                Dim NewDataType As String
                Dim NewSize As Short
                For Each valCol As KeyValuePair(Of Byte, objRecordingParam) In RecordedParameters
                    NewDataType = "System.Double"
                    ' CapInd parameters become text columns for display and stay numeric for
                    ' export.
                    If valCol.Value.CapInd And Not ExportNortaVio Then NewDataType = "System.String"
                    NewSize = 10
                    If valCol.Value.CapInd Or (valCol.Value.MeasGroup = 100) Or (valCol.Value.MeasGroup = 105) Then NewSize = 13
                    newColumn = New objDataColumn(valCol.Value.FieldName, Type.GetType(NewDataType), _
                                                  xb_Deklaracije.MyAnalyzes.MemorySett.Proc100.GetTextRecorderHeader _
                                                       (valCol.Value.ParamCode, valCol.Value.HarmonicNo, valCol.Value.ParamFunc, True, ExportNortaVio), NewSize)
                    If ExportNortaVio Then
                        newColumn = New DataColumn(valCol.Value.FieldName, Type.GetType(NewDataType))
                        newColumn.Caption = xb_Deklaracije.MyAnalyzes.MemorySett.Proc100.GetTextRecorderHeader _
                                                       (valCol.Value.ParamCode, valCol.Value.HarmonicNo, valCol.Value.ParamFunc, True, ExportNortaVio)
                    End If
                    newTable.Columns.Add(newColumn)
                Next
                ' Date2SQL output is pasted into the SQL text, and rows come back in time order.
                cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp >= " & StartDateTxt & " AND T_Stamp < " & _
                                              EndDateTxt & " ORDER BY T_Stamp ASC", MainMemoObj.DbConnection)
                reader = cmd.ExecuteReader
                While reader.Read
                    Dim newRow As DataRow = newTable.NewRow
                    RecCount = RecCount + 1
                    newRow.Item("T_Stamp") = reader.Item("T_Stamp")

                    For Each useProc100 As KeyValuePair(Of Byte, objRecordingParam) In RecordedParameters
                        Dim ParamValue As Double = reader.Item(useProc100.Value.FieldName)
                        If useProc100.Value.CapInd And Not ExportNortaVio Then
                            newRow.Item(useProc100.Value.FieldName) = xb_Deklaracije.MyAnalyzes.MemorySett.Proc100.GetTextCapInd(ParamValue, 0, True)
                        Else
                            newRow.Item(useProc100.Value.FieldName) = ParamValue
                            ' NoNegative columns show negative readings as empty cells.
                            If useProc100.Value.NoNegative AndAlso reader.Item(useProc100.Value.FieldName) < 0 Then _
                                newRow.Item(useProc100.Value.FieldName) = DBNull.Value
                        End If

                        ' For measurement groups 100 and 105 the shared DecimalPlaces only grows,
                        ' to the most decimals seen, and it persists across calls.
                        If (useProc100.Value.MeasGroup = 100) Or (useProc100.Value.MeasGroup = 105) Then
                            Dim MyNumOfDecimals As Short = NumberOfDecimalPlaces(ParamValue)
                            If MyNumOfDecimals > useProc100.Value.DecimalPlaces Then useProc100.Value.DecimalPlaces = MyNumOfDecimals
                        End If
                    Next

                    newTable.Rows.Add(newRow)

                    ' True only when RecCount is a multiple of 100; the bar then advances by 100.
                    If StatusBar Then If (RecCount / 100) = (RecCount \ 100) Then MdiStatusBar_Povecaj(100)
                End While
            Case eMemoryPartType.Alarm
                newColumn = New objDataColumn("Start", Type.GetType("System.DateTime"), _
                    xb_Deklaracije.ResLang.GetString("Res12_Time_Start"), 20)
                If ExportNortaVio Then
                    newColumn = New DataColumn("Start", Type.GetType("System.DateTime"))
                    newColumn.Caption = "Start"
                End If
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("End", Type.GetType("System.DateTime"), _
                    xb_Deklaracije.ResLang.GetString("Res12_Time_End"), 20)
                If ExportNortaVio Then
                    newColumn = New DataColumn("End", Type.GetType("System.DateTime"))
                    newColumn.Caption = "End"
                End If
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Alarm", Type.GetType("System.String"), _
                    xb_Deklaracije.ResLang.GetString("Res35_Alarms_Alarm"), 50)
                If ExportNortaVio Then
                    newColumn = New DataColumn("Alarm", Type.GetType("System.Byte"))
                    newColumn.Caption = "Alarm"
                End If
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Duration", Type.GetType("System.String"), _
                    xb_Deklaracije.ResLang.GetString("Res12_Time_Duration"), 15)
                If ExportNortaVio Then newColumn = New DataColumn("EndStatus", Type.GetType("System.Boolean"))
                newTable.Columns.Add(newColumn)

                cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp >= " & StartDateTxt & _
                                     " AND T_Stamp < " & EndDateTxt, MainMemoObj.DbConnection)
                reader = cmd.ExecuteReader

                ' Clears per-alarm state from any earlier call before the records are replayed.
                For Each alarmitem As KeyValuePair(Of Byte, objAlarm) In Alarms
                    alarmitem.Value.ValueIsOn = False   'Iz kazalca na 0
                    alarmitem.Value.RowIndex = 0            'Nima napisano v tabelo za to aAlarmo
                Next

                Dim MemoTable As New DataTable
                MemoTable.Load(reader)
                ' Rows are replayed with the oldest first. If the first stamp is not earlier than
                ' the last, the table is read backwards. With fewer than 2 rows either direction
                ' gives the same result.
                Dim IsTimeOrdi As Boolean = False
                Dim MemoTableCount As Integer = MemoTable.Rows.Count
                If MemoTableCount >= 2 Then
                    If MemoTable.Rows(0).Item(0) < MemoTable.Rows(MemoTableCount - 1).Item(0) Then IsTimeOrdi = True
                End If

                If IsTimeOrdi Then
                    For var As Integer = 0 To MemoTableCount - 1
                        ' Columns 0, 1 and 2 are T_Stamp, AlNo and Status, in the order
                        ' CreateDatabaseTable created them.
                        NewRecordAlarms(newTable, CType(MemoTable.Rows(var).Item(0), Date), CType(MemoTable.Rows(var).Item(1), Long), CType(MemoTable.Rows(var).Item(2), Boolean), ExportNortaVio)
                    Next
                Else
                    For var As Integer = (MemoTableCount - 1) To 0 Step -1
                        NewRecordAlarms(newTable, CType(MemoTable.Rows(var).Item(0), Date), CType(MemoTable.Rows(var).Item(1), Long), CType(MemoTable.Rows(var).Item(2), Boolean), ExportNortaVio)
                    Next
                End If
                MemoTable.Rows.Clear()
                MemoTable = Nothing

                ' An alarm still active at the end of the window looks after EndDate for its end.
                ' The first later record where it is off fills End.
                For Each alarmitem As KeyValuePair(Of Byte, objAlarm) In Alarms
                    If alarmitem.Value.ValueIsOn Then
                        If alarmitem.Key = 255 Then
                            cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE NOT Status AND T_Stamp >= " & EndDateTxt & " ORDER BY T_Stamp ASC", xb_Deklaracije.MyAnalyzes.DbConnection)
                        Else
                            ' The mask is 2^(Key-1), so alarm 3 tests value 4. Entry 255 looks for
                            ' Status false instead.
                            cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE (AlNo AND " & (2 ^ (alarmitem.Key - 1)) & " ) = 0 AND T_Stamp >= " & EndDateTxt & " ORDER BY T_Stamp ASC", xb_Deklaracije.MyAnalyzes.DbConnection)
                        End If

                        reader = cmd.ExecuteReader()
                        If reader.HasRows Then
                            reader.Read()
                            ' RowIndex is 1-based and was set by NewRecordAlarms when the row was
                            ' added.
                            Dim myReadrow As DataRow = newTable.Rows(Alarms.Item(alarmitem.Key).RowIndex - 1)
                            Dim AlarmIsInTable As Boolean = True
                            If IsDate(myReadrow.Item("Start")) AndAlso (myReadrow.Item("Start") > reader.Item("T_Stamp")) AndAlso _
                                CBool(reader.Item("Status")) = True Then AlarmIsInTable = False
                            If AlarmIsInTable Then
                                myReadrow.Item("End") = reader.Item("T_Stamp")
                            Else
                                myReadrow.Item("End") = myReadrow.Item("Start")
                            End If

                            If Not ExportNortaVio AndAlso (IsDate(myReadrow.Item("Start")) And IsDate(myReadrow.Item("End"))) Then myReadrow.Item("Duration") = _
                                DateDiffFormat(CDate(myReadrow.Item("Start")), CDate(myReadrow.Item("End")))
                        End If
                    End If
                Next

            Case 3
                ' QualityReportStyle 2 adds a Flag column and passes export flags for non-percent
                ' parameters.
                Dim MemoQualityRepStandard As Byte = xb_Deklaracije.MySMA.Devices.Item(xb_Deklaracije.MyAnalyzes.TypeOM).QualityReportStyle
                newColumn = New objDataColumn("Start", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res12_Time_Start"), 25)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("End", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res12_Time_End"), 25)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Duration", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res12_Time_Duration"), 15)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Parameter", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res60_MeasRes_Param"), 35)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Phase", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res86_Phase"), 8)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Value2", Type.GetType("System.Single"), _
                           xb_Deklaracije.ResLang.GetString("Res86_Val_Val"), 12)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Unit", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res26_Unit"), 8)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("Value1", Type.GetType("System.Single"), _
                           xb_Deklaracije.ResLang.GetString("Res86_Val_Percent"), 12)
                newTable.Columns.Add(newColumn)

                If MemoQualityRepStandard = 2 Then
                    newColumn = New objDataColumn("Flag", Type.GetType("System.String"), _
                           xb_Deklaracije.ResLang.GetString("Res86_Flagged"), 12)
                    newTable.Columns.Add(newColumn)
                End If

                Dim QualityParamIndex As Byte
                Dim QualityHarmonicN As Byte
                Dim QualityFaza As Byte
                Dim MyExportFlag As Boolean
                Dim EndOfAnomaly As objEventTimeStamp
                Dim ScreenQuality As objPageQuality

                ScreenQuality = frmAnalize.PageQuality

                cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp >= " & StartDateTxt & _
                                              " AND T_Stamp < " & EndDateTxt & " ORDER BY T_Stamp ASC", _
                                              MainMemoObj.DbConnection)
                reader = cmd.ExecuteReader()

                While reader.Read
                    Dim newRow As DataRow = newTable.NewRow
                    RecCount = RecCount + 1
                    QualityParamIndex = CByte(reader.Item("Code"))
                    ' Codes below 26 are harmonic orders. They are shown as harmonic N and looked
                    ' up as parameter 65.
                    If QualityParamIndex < 26 Then
                        QualityHarmonicN = QualityParamIndex
                        QualityParamIndex = 65
                        newRow.Item("Parameter") = xb_Deklaracije.ResLang.GetString("Res86_Harmonic") & " " & QualityHarmonicN
                    Else
                        If xb_Deklaracije.MyAnalyzes.QualityParams.ContainsKey(QualityParamIndex) Then _
                            newRow.Item("Parameter") = xb_Deklaracije.MyAnalyzes.QualityParams.Item(QualityParamIndex).Text
                    End If
                    QualityFaza = CByte(reader.Item("Phase"))
                    ' Phase 0 is shown as multi-phase; other values pick the L1-L3 text.
                    If QualityFaza = 0 Then
                        newRow.Item("Phase") = xb_Deklaracije.ResLang.GetString("Res86_MultiPhaseShort")
                    Else
                        newRow.Item("Phase") = xb_Deklaracije.ResLang.GetString("Res60_MeasRes_L" & QualityFaza)
                    End If

                    ' Rows are added only for codes found in QualityParams. Other codes count
                    ' toward progress but are dropped.
                    If xb_Deklaracije.MyAnalyzes.QualityParams.ContainsKey(QualityParamIndex) Then

                        MyExportFlag = False
                        If MemoQualityRepStandard = 2 And (xb_Deklaracije.MyAnalyzes.QualityParams.Item(QualityParamIndex).Percent = False) Then MyExportFlag = True
                        EndOfAnomaly = New objEventTimeStamp(CDate(reader.Item("T_Stamp")), CShort(reader.Item("StartMili")), _
                                                             CDate(reader.Item("End")), CShort(reader.Item("EndMili")), MyExportFlag)

                        newRow.Item("Start") = EndOfAnomaly.StartTimeStamp
                        newRow.Item("End") = EndOfAnomaly.EndTimeStamp
                        newRow.Item("Duration") = EndOfAnomaly.Duration
                        If MemoQualityRepStandard = 2 Then
                            If CBool(reader.Item("Flag")) Then
                                newRow.Item("Flag") = xb_Deklaracije.ResLang.GetString("Res90_010_Yes")
                            Else : newRow.Item("Flag") = ""
                            End If
                        End If

                        If xb_Deklaracije.MyAnalyzes.QualityParams.ContainsKey(QualityParamIndex) Then
                            newRow.Item("Value2") = CDbl(reader.Item("Value2"))
                            If xb_Deklaracije.MyAnalyzes.QualityParams.Item(QualityParamIndex).UnitKey = "" Then
                                newRow.Item("Unit") = ""
                            Else
                                newRow.Item("Unit") = xb_Deklaracije.ResLang.GetString("Res26_Unit_" & xb_Deklaracije.MyAnalyzes.QualityParams.Item(QualityParamIndex).UnitKey)
                            End If
                            newRow.Item("Value1") = CSng(reader.Item("Value1"))
                            newTable.Rows.Add(newRow)
                        End If
                    End If

                    If StatusBar Then If (RecCount / 100) = (RecCount \ 100) Then MdiStatusBar_Povecaj(100)
                End While
            Case eMemoryPartType.Quality
                newColumn = New objDataColumn("Report", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_Report"), 10)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("Start", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res12_Time_Start"), 12)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("End", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res12_Time_End"), 12)
                newTable.Columns.Add(newColumn)

                newColumn = New objDataColumn("Parameter", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_Param"), 35)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("Compliance", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_Compliance"), 12)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("L1", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_L1_System"), 14)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("L2", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_L2"), 14)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("L3", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_L3"), 14)
                newTable.Columns.Add(newColumn)
                If xb_Deklaracije.MySMA.Devices.Item(xb_Deklaracije.MyAnalyzes.TypeOM).QualityReportStyle = 2 Then
                    newColumn = New objDataColumn("L0", Type.GetType("System.String"), _
                                                  xb_Deklaracije.ResLang.GetString("Res86_MultiPhase"), 14)
                    newTable.Columns.Add(newColumn)
                End If

                newColumn = New objDataColumn("Q", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res60_MeasRes_ReqQ"), 30)
                newTable.Columns.Add(newColumn)
                newColumn = New objDataColumn("Limit", Type.GetType("System.String"), _
                                              xb_Deklaracije.ResLang.GetString("Res85_Limit"), 16)
                newTable.Columns.Add(newColumn)

                Dim ScreenQuality As objPageQuality
                Dim StartPhase As Byte = 0
                ScreenQuality = frmAnalize.PageQuality
                ' Style 1 starts at phase 1, so only L1-L3 are filled. Other styles also fill L0.
                If xb_Deklaracije.MySMA.Devices.Item(xb_Deklaracije.MyAnalyzes.TypeOM).QualityReportStyle = 1 Then StartPhase = 1
                For Each myQualityRep As KeyValuePair(Of String, objQualityReport) In ScreenQuality.QualityReports.Reports
                    ' Reports come from the quality page, not from the database. Each report whose
                    ' end date falls in [StartDate, EndDate) adds one row per parameter.
                    If (myQualityRep.Value.EndDate.Date >= StartDate) And (myQualityRep.Value.EndDate.Date < EndDate) Then
                        For Each myQualityParam As KeyValuePair(Of Byte, objQParam) In myQualityRep.Value.Params
                            Dim newRow As DataRow = newTable.NewRow()
                            newRow.Item("Report") = myQualityRep.Value.ReportNumber
                            newRow.Item("Start") = Format(myQualityRep.Value.StartDate, "Short Date")
                            newRow.Item("End") = Format(myQualityRep.Value.EndDate.Date, "Short Date")
                            newRow.Item("Parameter") = myQualityParam.Value.Text
                            newRow.Item("Compliance") = myQualityParam.Value.ComplianceText
                            ' A missing phase shows empty text for L0 and a dash for L1-L3.
                            For i As Integer = StartPhase To 3
                                If myQualityParam.Value.Phases.ContainsKey(i) Then
                                    newRow.Item("L" & CStr(i)) = myQualityParam.Value.Phases.Item(i).Text
                                ElseIf i = 0 Then
                                    newRow.Item("L" & CStr(i)) = ""
                                Else : newRow.Item("L" & CStr(i)) = "-"
                                End If
                            Next
                            newRow.Item("Q") = myQualityParam.Value.RequiredQuality
                            newRow.Item("Limit") = myQualityParam.Value.Limit
                            newTable.Rows.Add(newRow)
                            If StatusBar Then MdiStatusBar_Povecaj(1)
                        Next
                    End If
                Next

        End Select
        ' The connection is closed even if it was already open on entry.
        MainMemoObj.DbConnection.Close()
        Return newTable
    End Function
    Public Function GetDataArrayPqdiff(ByVal StartDate As Date, ByVal EndDate As Date, ByVal StatusBar As Boolean) As objPqdifPartColumns
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim StartDateTxt, EndDateTxt As String
        Dim NewPqdifArray As New objPqdifPartColumns
        Dim LastStamp, FirstStamp As Date

        StartDateTxt = Date2SQL(StartDate)
        EndDateTxt = Date2SQL(EndDate)

        If MainMemoObj.DbConnection.State = ConnectionState.Closed Then MainMemoObj.DbConnection.Open()
        Dim RecCount As Long = 0

        ' Column 0 holds seconds since the first record. Each recorded parameter gets a column
        ' keyed by its Index.
        NewPqdifArray.Columns.Add(0, New objPqdifColumnData)
        For Each valCol As KeyValuePair(Of Byte, objRecordingParam) In RecordedParameters
            NewPqdifArray.Columns.Add(valCol.Value.Index, New objPqdifColumnData)
        Next
        cmd = New OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE T_Stamp >= " & StartDateTxt & " AND T_Stamp < " & _
                                      EndDateTxt & " ORDER BY T_Stamp ASC", MainMemoObj.DbConnection)
        reader = cmd.ExecuteReader
        ' With no rows, the observation start stays EndDate and the end stays StartDate, and
        ' HaveData stays False.
        FirstStamp = EndDate
        LastStamp = StartDate
        NewPqdifArray.HaveData = False
        While reader.Read
            ' FirstStamp keeps the first timestamp and LastStamp the latest. Example: records 0,
            ' 900 and 1800 seconds after the first give 0, 900 and 1800 in column 0.
            If RecCount = 0 Then FirstStamp = reader.Item("T_Stamp")

            LastStamp = reader.Item("T_Stamp")
            NewPqdifArray.Columns.Item(0).Data.Add(DateDiff(DateInterval.Second, FirstStamp, LastStamp))

            For Each prColumn As KeyValuePair(Of Byte, objRecordingParam) In RecordedParameters
                NewPqdifArray.Columns.Item(prColumn.Value.Index).Data.Add(CDbl(reader.Item(prColumn.Value.FieldName)))
            Next

            RecCount = RecCount + 1
            NewPqdifArray.HaveData = True
            If StatusBar Then If (RecCount / 100) = (RecCount \ 100) Then MdiStatusBar_Povecaj(100)
        End While

        MainMemoObj.DbConnection.Close()

        NewPqdifArray.ObsertvationDate.StartDate = FirstStamp
        NewPqdifArray.ObsertvationDate.EndDate = LastStamp

        Return NewPqdifArray
    End Function
    ''' <summary>
    ''' Applies one stored alarm record to the open-alarm state. A row is opened when an alarm turns
    ''' on, and its row is closed when it turns off. Calls must come in time order, since each
    ''' compares against the ValueIsOn left by the previous one.
    ''' </summary>
    Private Sub NewRecordAlarms(ByVal MyDataTable As DataTable, ByVal TimeStamp As Date, ByVal Value As Long, ByVal Status As Boolean, ByVal ExportNortaVio As Boolean)
        Dim IsOn As Boolean
        For Each alarmitem As KeyValuePair(Of Byte, objAlarm) In Alarms
            IsOn = False
            If alarmitem.Key = 255 Then
                IsOn = Status
            Else
                ' Decode_Bit at position Key - 1 of the hex of Value decides whether this alarm is
                ' on.
                IsOn = DecodeSettMeas.Decode_Bit(Hex(Value), alarmitem.Key - 1, alarmitem.Key - 1)
            End If
            If Not alarmitem.Value.ValueIsOn And IsOn Then
                Dim newRow As DataRow = MyDataTable.NewRow()
                Dim PreviousEndTime As Date = TimeStamp
                ' A new row never starts before the latest Start already in the table. The search
                ' goes back to the last row that has a date.
                For i As Integer = MyDataTable.Rows.Count To 1 Step -1
                    If IsDate(MyDataTable.Rows(i - 1).Item("Start")) Then
                        PreviousEndTime = MyDataTable.Rows(i - 1).Item("Start")
                        Exit For
                    End If
                Next
                If TimeStamp >= PreviousEndTime Then
                    newRow.Item("Start") = TimeStamp
                Else
                    newRow.Item("Start") = PreviousEndTime
                End If

                newRow.Item("End") = DBNull.Value
                If ExportNortaVio Then
                    newRow.Item("Alarm") = alarmitem.Key
                    newRow.Item("EndStatus") = False
                Else
                    newRow.Item("Alarm") = alarmitem.Value.Text
                    newRow.Item("Duration") = DBNull.Value
                End If

                Alarms.Item(alarmitem.Key).ValueIsOn = IsOn
                MyDataTable.Rows.Add(newRow)
                ' RowIndex keeps the row's 1-based position, so the off transition can find it
                ' again.
                Alarms.Item(alarmitem.Key).RowIndex = MyDataTable.Rows.Count
            End If
            ' When the alarm turns off, its row gets an End and, for display, a Duration; export
            ' marks EndStatus True.
            If alarmitem.Value.ValueIsOn And Not IsOn Then
                Alarms.Item(alarmitem.Key).ValueIsOn = IsOn
                If Alarms.Item(alarmitem.Key).RowIndex > 0 Then
                    Dim myReadrow As DataRow = MyDataTable.Rows(Alarms.Item(alarmitem.Key).RowIndex - 1)
                    Dim AlarmIsInTable As Boolean = True
                    ' If the row's Start is later than this record and Status is set, End is set
                    ' equal to Start.
                    If IsDate(myReadrow.Item("Start")) AndAlso (myReadrow.Item("Start") > TimeStamp) Then
                        If Status Then AlarmIsInTable = False           'If the first status of the selected alarm is logical "0" it is not in the table !!!
                    End If
                    If AlarmIsInTable Then
                        myReadrow.Item("End") = TimeStamp
                    Else
                        myReadrow.Item("End") = myReadrow.Item("Start")
                    End If
                    If ExportNortaVio Then
                        myReadrow.Item("EndStatus") = True
                    ElseIf IsDate(myReadrow.Item("Start")) And IsDate(myReadrow.Item("End")) Then
                        myReadrow.Item("Duration") = DateDiffFormat(CDate(myReadrow.Item("Start")), CDate(myReadrow.Item("End")))
                    End If
                End If
            End If
        Next
    End Sub

End Class
