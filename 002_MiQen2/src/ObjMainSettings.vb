' Builds a device's catalogue of settings from the application database and fills their hex values
' from one of several sources: an ini file, a live meter read, a per-project database table, an
' SD/USB binary stream, memory-info byte arrays or simulation rows. Each loader first calls
' LoadSettingsDatabase, which clears and rebuilds Settings, Tree.Items, ReadNiz and IO_Types, so
' anything held before is lost. Each setting is then decoded through its GetText, and most loaders
' also run its configured actions and some shared fixups. The save routines join register hex back
' into ini or database form, and the tree routines keep the settings tree control in step with the
' visible groups.
Imports System.IO

Public Class ObjMainSettings
    ''' <summary>
    ''' Keyed by the setting key from the Sett_ table and refilled by LoadSettingsDatabase on every
    ''' load, so references to old objSetting instances go stale after any load.
    ''' </summary>
    Public Settings As New Dictionary(Of String, objSetting)
    Public Info As New objSettingInfo
    Public Tree As New objSettingTree
    ''' <summary>
    ''' Filled by LoadSettingsDatabase through AddRegister from each setting's Start, Len and
    ''' Rindex, then holds the raw text blocks that GetRegFromArray slices per setting.
    ''' </summary>
    Public ReadNiz As New objReadNiz(False)
    Public Proc100 As New objProcent100
    Public IO_Types As New objIO_Types

    Public NodesToDownload As List(Of String)

#Region "Properties"
    ''' <summary>
    ''' Only visible settings count, so a change to a hidden setting never makes this True.
    ''' </summary>
    Public ReadOnly Property Changes() As Boolean
        Get
            For Each Ctk As KeyValuePair(Of String, objSetting) In Settings
                If Ctk.Value.Visible And Ctk.Value.IsChanged Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each missing piece (the setting or its register 1) yields False instead of a lookup
    ''' exception; True only when that register's new decimal value is exactly 1.
    ''' </summary>
    Public ReadOnly Property InvertImpExp() As Boolean
        Get
            If Not Settings.ContainsKey("C_CT_Con1") Then Return False
            If Not Settings("C_CT_Con1").Reg.ContainsKey(1) Then Return False
            If Settings("C_CT_Con1").Reg(1).New_ValueDec = 1 Then Return True
            Return False
        End Get
    End Property
#End Region

#Region "Functions/Subroutines"
    ''' <summary>
    ''' Odpri ini datoteko nastavitve in nalaga vse parametre
    ''' </summary>
    Public Sub OpenSettings(ByVal TypeOM As String, ByVal FileName As String, ByVal StatusBar As Boolean)
        Dim DeviceType As String
        Dim PartIndex As Byte
        Dim CodeHex As String

        ' A file carries no meter identity, so password level 2, a placeholder version string and
        ' an empty serial number are used.
        Info.DeviceTypeOM = TypeOM
        Info.PasswordLevel = 2
        Info.FileName = FileName
        Info.SoftVer_Str = "99.99.99"
        Info.SerNo = ""

        DeviceType = MySMA.Devices(TypeOM).Type
        ' For MIQ96 the setting table is chosen from the value stored under address 40202 in the
        ' file's Settings section, before the catalogue is loaded.
        If TypeOM = "MIQ96" Then DeviceType = GetSettingTableMIQ(True, ReadIniFile(FileName, "Settings", "40202"))
        ' The key "All" matches no named case in LoadSettingsDatabase, so the Case Else query is
        ' used.
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, "All", Info.SoftVer_Int)
        If StatusBar Then MdiStatusBar_Ini("Open", Settings.Count, ProgressBarStyle.Blocks)

        Info.SourceIsMeter = False

        For Each Ctk As KeyValuePair(Of String, objSetting) In Settings
            ' An EnCounter1 value holds two settings in one 4-character hex word: keys ending in 1
            ' or 3 take the left two characters, the others the right two; e.g. "1A2B" gives "1A"
            ' to the ...1 key and "2B" to the ...2 key. SaveSettings joins them again.
            If Ctk.Value.DecodeText = "EnCounter1" Then
                CodeHex = ReadIniFile(FileName, "Settings", Ctk.Value.Address)
                PartIndex = Val(Microsoft.VisualBasic.Right(Ctk.Key, 1))
                If PartIndex = 1 Or PartIndex = 3 Then
                    Ctk.Value.ValueHex = Microsoft.VisualBasic.Left(CodeHex, 2)
                Else
                    Ctk.Value.ValueHex = Microsoft.VisualBasic.Right(CodeHex, 2)
                End If
            Else
                ' Settings with an empty DecodeReg get no value from the file and keep whatever
                ' ValueHex they were created with.
                If Ctk.Value.DecodeReg <> "" Then
                    Ctk.Value.ValueHex = ReadIniFile(FileName, "Settings", Ctk.Value.Address)
                End If
            End If

            ' DateTime and R_Reset* values are forced to zeros whatever the file holds.
            If Ctk.Value.DecodeText = "DateTime" Then Ctk.Value.ValueHex = "0000000000000000"
            If Ctk.Key Like "R_Reset*" Then Ctk.Value.ValueHex = "0000"


            ' The text is decoded before the actions run, and the actions are run with their last
            ' argument False.
            Ctk.Value.GetText(Ctk.Key, Me)

            If Ctk.Value.Action1 <> "" Then AfterSetAction(Ctk.Key, Me, Ctk.Value.Action1, False)
            If Ctk.Value.Action2 <> "" Then AfterSetAction(Ctk.Key, Me, Ctk.Value.Action2, False)

            If StatusBar Then MdiStatusBar_Povecaj(1)
        Next

        ' Re-runs Action2 of O_Ain1_Fun when output 1's register holds 9, after the loop, so it
        ' uses the final I_Out_01 value; I_Out_01 must exist whenever O_Ain1_Fun does, as it is
        ' indexed without a check.
        If Settings.ContainsKey("O_Ain1_Fun") Then
            If Settings("I_Out_01").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain1_Fun", Me, Settings("O_Ain1_Fun").Action2, False)
        End If

        ' Same fixup as above, for output 3 and O_Ain3_Fun.
        If Settings.ContainsKey("O_Ain3_Fun") Then
            If Settings("I_Out_03").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain3_Fun", Me, Settings("O_Ain3_Fun").Action2, False)
        End If

        '--Podrocje refresh--
        For Each Ctk As KeyValuePair(Of String, objSetting) In Settings
            ' Settings marked DecodeAgain are decoded a second time once every action has run, so
            ' their text is rebuilt from the values in place at the end of the load.
            If Ctk.Value.Action1 = "DecodeAgain" Then Ctk.Value.GetText(Ctk.Key, Me)
        Next
    End Sub

    ''' <summary>
    ''' Preberemo nastavitve iz merilne naprave
    ''' </summary>
    ''' <param name="TypeOM">Tip merilne naprave</param>
    ''' <param name="Key">Kljuc nastavitev? Measurement, All???</param>
    ''' <param name="StatusBar">Status bar za obrazec</param>
    ''' <param name="Password">Password</param>
    Public Sub ReadSettings(ByVal TypeOM As String, ByVal Key As String, ByVal StatusBar As Boolean, ByVal Password As Boolean, ByVal ActiveComPort As Boolean, ByVal SoftVer_Str As String, ByVal SerNo As String)
        Dim DeviceType As String
        Dim reg As KeyValuePair(Of String, objMinMax)
        Dim ctk As KeyValuePair(Of String, objSetting)
        Dim CodeHex As String
        Dim PartIndex As Byte

        ' Version and serial number come from the caller rather than from the device read below.
        Info.DeviceTypeOM = TypeOM
        Info.FileName = ""
        Info.SoftVer_Str = SoftVer_Str
        Info.SerNo = SerNo

        DeviceType = MySMA.Devices(TypeOM).Type
        ' Unlike OpenSettings, the MIQ96 table is picked from the supplied version string.
        If TypeOM = "MIQ96" Then DeviceType = GetSettingTableMIQ(False, SoftVer_Str)
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, Key, Info.SoftVer_Int)

        '--Ce obstaja branje v napravi
        If StatusBar Then MdiStatusBar_Ini("Read", ReadNiz.Items.Count, ProgressBarStyle.Blocks)
        ' Each block in ReadNiz is fetched through MyComm.ReadBlock; an empty result raises error
        ' 0, which ends the whole read before any setting is decoded.
        For Each reg In ReadNiz.Items
            reg.Value.Text = MyComm.ReadBlock(ReadNiz, reg.Key)

            '--Preverimo ce se prazno podrocje se razume pri branju v rdone
            If reg.Value.Text = "" Then Err.Raise(0, "Read Settings", "Empty array " & reg.Key)

            If StatusBar Then MdiStatusBar_Povecaj(1)
        Next

        ' With Password False the level defaults to 2, the same level OpenSettings uses.
        If Password Then
            Info.PasswordLevel = MyComm.GetPasswordLevel(MySMA.DevGamas(MySMA.Devices(TypeOM).Gama))
        Else
            Info.PasswordLevel = 2
        End If

        '--Preberemo aktivni communication port
        If ActiveComPort Then
            ' With ActiveComPort False the port is assumed to be "COM1" without asking the device.
            Info.ActiveComPort = MyComm.GetActiveComPort(MySMA.DevGamas(MySMA.Devices(TypeOM).Gama))
        Else
            Info.ActiveComPort = "COM1"
        End If


        '--Parsamo nastavitve iz rdonov
        Info.SourceIsMeter = True

        For Each ctk In Settings

            ' Values are sliced from the blocks read above by ReadIndex, Address and NumOfReg. The
            ' EnCounter1 split, the DateTime and R_Reset* overrides and the fixups below follow
            ' the same rules as OpenSettings.
            If ctk.Value.DecodeText = "EnCounter1" Then
                CodeHex = GetRegFromArray(ReadNiz, ctk.Value.ReadIndex, ctk.Value.Address, ctk.Value.NumOfReg)
                PartIndex = Val(Microsoft.VisualBasic.Right(ctk.Key, 1))
                If PartIndex = 1 Or PartIndex = 3 Then
                    ctk.Value.ValueHex = Microsoft.VisualBasic.Left(CodeHex, 2)
                Else
                    ctk.Value.ValueHex = Microsoft.VisualBasic.Right(CodeHex, 2)
                End If
            Else
                If ctk.Value.DecodeReg <> "" Then
                    ctk.Value.ValueHex = GetRegFromArray(ReadNiz, ctk.Value.ReadIndex, ctk.Value.Address, ctk.Value.NumOfReg)
                End If
            End If

            If ctk.Value.DecodeText = "DateTime" Then
                ctk.Value.ValueHex = "0000000000000000"
            End If

            If ctk.Key Like "R_Reset*" Then
                ctk.Value.ValueHex = "0000"
            End If

            ctk.Value.GetText(ctk.Key, Me)

            If ctk.Value.Action1 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action1, False)
            If ctk.Value.Action2 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action2, False)
        Next

        If Settings.ContainsKey("O_Ain1_Fun") Then
            If Settings("I_Out_01").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain1_Fun", Me, Settings("O_Ain1_Fun").Action2, False)
        End If

        If Settings.ContainsKey("O_Ain3_Fun") Then
            If Settings("I_Out_03").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain3_Fun", Me, Settings("O_Ain3_Fun").Action2, False)
        End If

        '--Podrocje refresh--
        For Each ctk In Settings
            If ctk.Value.Action1 = "DecodeAgain" Then ctk.Value.GetText(ctk.Key, Me)
        Next
    End Sub


    ''' <summary>
    ''' Reads one row per setting from the Setting table by Param. Settings without a row keep their
    ''' defaults and get neither GetText nor actions. This path has no DateTime/R_Reset override and
    ''' no DecodeAgain pass.
    ''' </summary>
    Public Sub ReadSettingsFromDatabase(ByVal dbConnection As OleDb.OleDbConnection, ByVal TypeOM As String, ByVal Key As String, ByVal SoftVer_Str As String)
        Dim DeviceType As String

        Info.DeviceTypeOM = TypeOM
        Info.FileName = ""
        Info.SoftVer_Str = SoftVer_Str
        Info.SerNo = ""

        DeviceType = MySMA.Devices(TypeOM).Type
        ' No MIQ96 table substitution is made here, so the device's own Type picks the catalogue.
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, Key, Info.SoftVer_Int)

        Dim dbReader As OleDb.OleDbDataReader
        Dim dbCommand As OleDb.OleDbCommand
        Dim Value As String = ""

        ' Only a Broken connection is reopened; a Closed one is left as is, so the caller must
        ' pass an open connection.
        If dbConnection.State = ConnectionState.Broken Then
            dbConnection.Close()
            dbConnection.Open()
        End If

        Info.SourceIsMeter = False

        Dim PartIndex As Byte
        Dim CodeHex As String

        For Each ctk As KeyValuePair(Of String, objSetting) In Settings
            dbCommand = New OleDb.OleDbCommand("SELECT * FROM Setting WHERE Param=?", dbConnection)
            dbCommand.Parameters.AddWithValue("@Param", ctk.Key)
            ' A new command and reader are made per setting, and each reader is closed before the
            ' next one opens, as an OleDb connection allows one open reader at a time.
            dbReader = dbCommand.ExecuteReader
            If dbReader.HasRows Then
                dbReader.Read()
                ' Appending "" turns a DBNull Value column into an empty string.
                Value = dbReader("Value") & ""

                If ctk.Value.DecodeText = "EnCounter1" Then
                    CodeHex = Value
                    PartIndex = Val(Microsoft.VisualBasic.Right(ctk.Key, 1))
                    If PartIndex = 1 Or PartIndex = 3 Then
                        ctk.Value.ValueHex = Microsoft.VisualBasic.Left(CodeHex, 2)
                    Else
                        ctk.Value.ValueHex = Microsoft.VisualBasic.Right(CodeHex, 2)
                    End If
                Else
                    If ctk.Value.DecodeReg <> "" Then
                        ctk.Value.ValueHex = Value
                    End If
                End If

                ctk.Value.GetText(ctk.Key, Me)

                If ctk.Value.Action1 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action1, False)
                If ctk.Value.Action2 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action2, False)
            End If
            dbReader.Close()
        Next

        If Settings.ContainsKey("O_Ain1_Fun") Then
            If Settings("I_Out_01").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain1_Fun", Me, Settings("O_Ain1_Fun").Action2, False)
        End If

        If Settings.ContainsKey("O_Ain3_Fun") Then
            If Settings("I_Out_03").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain3_Fun", Me, Settings("O_Ain3_Fun").Action2, False)
        End If
    End Sub

    ''' <summary>
    ''' Preberemo nastavitve iz datoteke USB diska in dopolnimo naslednji di podatek da je Snapshot
    ''' </summary>
    ''' <param name="TypeOM">Tip merilne naprave</param>
    ''' <param name="Key">Key</param>
    ''' <param name="Reader">Binary Reader</param>
    Public Sub ReadSettingsFromSD(ByVal TypeOM As String, ByVal Key As String, ByVal Reader As BinaryReader)
        ' The version string is fixed to "9999" and the serial number left empty, as the stream
        ' supplies neither.
        Dim DeviceType As String
        Dim Regs As Byte

        Info.DeviceTypeOM = TypeOM
        Info.FileName = ""
        Info.SoftVer_Str = "9999"
        Info.SerNo = ""

        DeviceType = MySMA.Devices(TypeOM).Type
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, Key, Info.SoftVer_Int)

        '--Preberemo bralni del merilne naprave
        Regs = DecodeT1(Reader.ReadBytes(2), 0)

        Dim MyReg As Byte

        ' Regs is a Byte, so the count decoded from the stream must fit in 0 to 255.
        For i As Integer = 1 To Regs
            MyReg = DecodeT1(Reader.ReadBytes(2), 0)
            If ReadNiz.Items.ContainsKey(MyReg) Then

                '--Min & Max
                ReadNiz.Items(MyReg).Min = DecodeT1(Reader.ReadBytes(2), 0)
                ' Max is the last register address covered: e.g. start 100 with a count of 50
                ' gives Max 149.
                ReadNiz.Items(MyReg).Max = ReadNiz.Items(MyReg).Min + DecodeT1(Reader.ReadBytes(2), 0) - 1

                '--Text
                ReadNiz.Items(MyReg).Text = BitArray2Unicode(Reader.ReadBytes(ReadNiz.Items(MyReg).Len), 0, ReadNiz.Items(MyReg).Len)
            Else
                ' An unknown block is skipped: its start address is discarded, then its count is
                ' read and that many bytes are consumed so the stream stays aligned.
                Reader.ReadBytes(2)
                Reader.ReadBytes(DecodeT1(Reader.ReadBytes(2), 0))
            End If
        Next

        ' Decoding after the stream is read follows ReadSettings, slicing the blocks just filled.
        Info.SourceIsMeter = False

        Dim PartIndex As Byte
        Dim CodeHex As String

        For Each ctk As KeyValuePair(Of String, objSetting) In Settings

            If ctk.Value.DecodeText = "EnCounter1" Then
                CodeHex = GetRegFromArray(ReadNiz, ctk.Value.ReadIndex, ctk.Value.Address, ctk.Value.NumOfReg)
                PartIndex = Val(Microsoft.VisualBasic.Right(ctk.Key, 1))
                If PartIndex = 1 Or PartIndex = 3 Then
                    ctk.Value.ValueHex = Microsoft.VisualBasic.Left(CodeHex, 2)
                Else
                    ctk.Value.ValueHex = Microsoft.VisualBasic.Right(CodeHex, 2)
                End If
            Else
                If ctk.Value.DecodeReg <> "" Then
                    ctk.Value.ValueHex = GetRegFromArray(ReadNiz, ctk.Value.ReadIndex, ctk.Value.Address, ctk.Value.NumOfReg)
                End If
            End If


            If ctk.Value.DecodeText = "DateTime" Then
                ctk.Value.ValueHex = "0000000000000000"
            End If

            If ctk.Key Like "R_Reset*" Then
                ctk.Value.ValueHex = "0000"
            End If

            ctk.Value.GetText(ctk.Key, Me)

            If ctk.Value.Action1 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action1, False)
            If ctk.Value.Action2 <> "" Then AfterSetAction(ctk.Key, Me, ctk.Value.Action2, False)
        Next

        If Settings.ContainsKey("O_Ain1_Fun") Then
            If Settings("I_Out_01").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain1_Fun", Me, Settings("O_Ain1_Fun").Action2, False)
        End If

        If Settings.ContainsKey("O_Ain3_Fun") Then
            If Settings("I_Out_03").Reg(1).New_ValueDec = 9 Then AfterSetAction("O_Ain3_Fun", Me, Settings("O_Ain3_Fun").Action2, False)
        End If
    End Sub

    ''' <summary>
    ''' Fills the MemoryInfo catalogue from raw byte arrays and passes back per-partition record
    ''' counts and sizes; both ByRef arrays must already hold at least 8 elements. No actions run
    ''' here.
    ''' </summary>
    Public Sub ReadSetingsFromSD_Info(ByVal TypeOM As String, ByVal SoftVer_Str As String, ByVal MyNumberOfReadRercords As Byte(), ByVal MyRecordSizes As Byte(), ByVal MyEnergySettings As Byte(), ByRef SdRecordsToRead As Long(), ByRef SdRecordSizes As Long())
        Dim DeviceType As String

        Info.DeviceTypeOM = TypeOM
        Info.FileName = ""
        Info.SoftVer_Str = SoftVer_Str

        DeviceType = MySMA.Devices(TypeOM).Type
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, "MemoryInfo", Info.SoftVer_Int)

        Dim TimeSharingEnergyExp, TimeSharingEnergyCnt, TimeSharingEnergyCost As String
        Dim RecordsHex, RecordSizesHex As String
        ' Fixed partition types for partitions 1 to 8, written as 4-character hex into
        ' Part_Type1..8.
        Dim PartTypes() As Byte = {1, 1, 1, 1, 2, 3, 0, 4}

        ' Each array is turned into one hex string, which is then cut into fixed-width fields by
        ' position.
        RecordsHex = ByteArray2Hex(MyNumberOfReadRercords, 0, UBound(MyNumberOfReadRercords))
        RecordSizesHex = ByteArray2Hex(MyRecordSizes, 0, UBound(MyRecordSizes))

        ' Byte ranges 0–7, 8–23 and 40–55 of the energy array give the three strings split in the
        ' second loop.
        TimeSharingEnergyExp = ByteArray2Hex(MyEnergySettings, 0, 7)
        TimeSharingEnergyCnt = ByteArray2Hex(MyEnergySettings, 8, 23)
        TimeSharingEnergyCost = ByteArray2Hex(MyEnergySettings, 40, 55)

        For i As Byte = 1 To 8

            ' Record size i is 4 characters from position 4*i-3 and record count i is 8 characters
            ' from 8*i-7; e.g. i=3 takes size characters 9–12 and count characters 17–24.
            If Settings.ContainsKey("Rec_Size" & i) Then Settings("Rec_Size" & i).ValueHex = Mid(RecordSizesHex, 4 * i - 3, 4)
            If Settings.ContainsKey("Part_Type" & i) Then Settings("Part_Type" & i).ValueHex = CodeHex(PartTypes(i - 1), 4, "")
            If Settings.ContainsKey("Records" & i) Then Settings("Records" & i).ValueHex = Mid(RecordsHex, 8 * i - 7, 8)

            ' Counts and sizes are returned whether or not the matching setting exists; e.g.
            ' "000003E8" parses to 1000.
            SdRecordsToRead(i - 1) = Convert.ToInt64(Mid(RecordsHex, 8 * i - 7, 8), 16)
            SdRecordSizes(i - 1) = Convert.ToInt64(Mid(RecordSizesHex, 4 * i - 3, 4), 16)

        Next

        ' Four entries per group: EnExp fields are 4 characters wide, EnCnt and EnCost fields 8.
        For i As Byte = 1 To 4

            If Settings.ContainsKey("EnExp" & i) Then Settings("EnExp" & i).ValueHex = Mid(TimeSharingEnergyExp, 4 * i - 3, 4)
            If Settings.ContainsKey("EnCnt" & i) Then Settings("EnCnt" & i).ValueHex = Mid(TimeSharingEnergyCnt, 8 * i - 7, 8)
            If Settings.ContainsKey("EnCost" & i) Then Settings("EnCost" & i).ValueHex = Mid(TimeSharingEnergyCost, 8 * i - 7, 8)

        Next

        '--Priprava Snapshota
        For Each Ctk As KeyValuePair(Of String, objSetting) In Settings
            ' Only settings that have a register 1 are decoded; the rest keep their text unset.
            If Ctk.Value.Reg.ContainsKey(1) Then Ctk.Value.GetText(Ctk.Key, Me)
        Next

    End Sub

    ''' <summary>
    ''' Pridobi osnovne nastavitve naslednje vendarje... in jih ne shranuje.
    ''' </summary>
    ''' <param name="TypeOM">Tip merilne naprave</param>
    Public Sub GetSettingsSimulation(ByVal TypeOM As String)
        ' Loads the Measurements catalogue and fills it with stored simulation values instead of
        ' device data; Info.SerNo is not touched.
        Dim DeviceType As String

        Info.DeviceTypeOM = TypeOM
        Info.PasswordLevel = 2
        Info.FileName = ""
        Info.SoftVer_Str = "99.99.99"

        DeviceType = MySMA.Devices(TypeOM).Type
        ' For MIQ96 the MI7140 table is used.
        If TypeOM = "MIQ96" Then DeviceType = "MI7140"
        LoadSettingsDatabase(Info.DeviceTypeOM, DeviceType, "Measurements", Info.SoftVer_Int)

        Dim dbConnection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim dbReader As OleDb.OleDbDataReader
        Dim dbCommand As OleDb.OleDbCommand

        dbConnection.Open()
        ' Rows are applied in Index order and matched to settings by their Key column; rows for
        ' keys not in the catalogue are ignored.
        dbCommand = New OleDb.OleDbCommand("SELECT * FROM SimulationSettings WHERE TableMeas=? ORDER BY Index", dbConnection)
        dbCommand.Parameters.AddWithValue("@TableMeas", MySMA.Devices(TypeOM).TableMeas)
        dbReader = dbCommand.ExecuteReader

        Dim Reg As String

        Dim ctk As objSetting
        Dim PartIndex As Byte
        Dim CodeHex As String

        Info.SourceIsMeter = False

        While dbReader.Read
            Reg = dbReader("Key")
            If Settings.Keys.Contains(Reg) Then
                ctk = Settings(Reg)

                ' The EnCounter1 split is the same left/right rule as in the file and meter
                ' loaders.
                If ctk.DecodeText = "EnCounter1" Then
                    CodeHex = dbReader("Hex")
                    PartIndex = Val(Microsoft.VisualBasic.Right(Reg, 1))
                    If PartIndex = 1 Or PartIndex = 3 Then
                        ctk.ValueHex = Microsoft.VisualBasic.Left(CodeHex, 2)
                    Else
                        ctk.ValueHex = Microsoft.VisualBasic.Right(CodeHex, 2)
                    End If
                Else
                    If ctk.DecodeReg <> "" Then
                        ctk.ValueHex = dbReader("Hex")
                    End If
                End If

                ctk.GetText(Reg, Me)

                If ctk.Action1 <> "" Then AfterSetAction(Reg, Me, ctk.Action1, False)
                If ctk.Action2 <> "" Then AfterSetAction(Reg, Me, ctk.Action2, False)
            End If
        End While

        ' This method opens its own connection and closes it itself.
        dbReader.Close()
        dbConnection.Close()
    End Sub


    ''' <summary>
    ''' Shranimo nastavitve v ini datoteko
    ''' </summary>
    Public Sub SaveSettings(ByVal FileName As String, ByVal StatusBar As Boolean)
        ' Writes a fresh ini file: a Main header with version and device type, then one Settings
        ' entry per savable setting and a Source section for identity fields.
        Dim Izraz As String
        Dim reg As KeyValuePair(Of String, objSetting)
        Dim PartIndex, NeedPart As Byte
        Dim NeedReg As String

        If StatusBar Then MdiStatusBar_Ini("Save", Settings.Count, ProgressBarStyle.Blocks)

        '--Pobrisemo dokument
        DeleteFile(FileName)

        '--Glava
        WriteIniFile(FileName, "Main", "Version", "1.00")
        WriteIniFile(FileName, "Main", "Type", Info.DeviceTypeOM)


        For Each reg In Settings
            Izraz = ""
            ' The setting's value is the New_ValueHex of each register joined in register order.
            ' Every register is equalized as it is collected, including settings that are later
            ' not written.
            For Each kvp As KeyValuePair(Of String, objRegister) In reg.Value.Reg
                Izraz &= kvp.Value.New_ValueHex
                kvp.Value.Equalize()
            Next

            ' EnCounter1 halves are joined with their partner: index 1 pairs with 2 and 3 with 4.
            ' Odd indexes append the partner's hex, even ones prepend it, so E_En1 "1A" and E_En2
            ' "2B" both write "1A2B". A missing partner gives "00".
            If reg.Value.DecodeText = "EnCounter1" Then
                PartIndex = Val(Microsoft.VisualBasic.Right(reg.Key, 1))
                NeedReg = "00"
                If PartIndex = 1 Or PartIndex = 3 Then
                    NeedPart = PartIndex + 1
                Else
                    NeedPart = PartIndex - 1
                End If

                If Settings.ContainsKey("E_En" & NeedPart) Then NeedReg = Settings("E_En" & NeedPart).Reg(1).New_ValueHex

                If PartIndex = 1 Or PartIndex = 3 Then
                    Izraz &= NeedReg
                Else
                    Izraz = NeedReg & Izraz
                End If
            End If

            ' Only settings flagged SaveToFile with a non-empty value are written, keyed by their
            ' address.
            If reg.Value.SaveToFile And Not Izraz = "" Then WriteIniFile(FileName, "Settings", reg.Value.Address, Izraz)
            If StatusBar Then MdiStatusBar_Povecaj(1)

            ' Identity fields go to the Source section with the first two characters cut from the
            ' key, e.g. "I_SerNo" becomes "SerNo", and store decoded Text rather than hex.
            If reg.Key = "I_SerNo" Or reg.Key = "I_SoftVer" Or reg.Key = "I_HardVer" Or reg.Key = "I_SoftVerCom" Then
                WriteIniFile(FileName, "Source", Microsoft.VisualBasic.Right(reg.Key, reg.Key.Length - 2), reg.Value.Text)
            End If

        Next

        ' After saving, the loaded settings count as coming from this file, not from a meter.
        Info.FileName = FileName
        Info.SourceIsMeter = False

    End Sub

    ''' <summary>
    ''' Inserts one Setting row per setting with its joined register hex. There is no SaveToFile
    ''' filter and no Equalize call, and repeated calls insert repeated rows.
    ''' </summary>
    Public Sub SaveSettingsToDatabase(ByVal Db As OleDb.OleDbConnection)
        Dim dbCommand As OleDb.OleDbCommand
        Dim Izraz As String

        For Each ctk As KeyValuePair(Of String, objSetting) In Settings
            Izraz = ""
            For Each kvp As KeyValuePair(Of String, objRegister) In ctk.Value.Reg
                Izraz &= kvp.Value.New_ValueHex
            Next

            dbCommand = New OleDb.OleDbCommand("INSERT INTO [Setting] ([Param],[Value]) VALUES (?,?)", Db)
            dbCommand.Parameters.AddWithValue("@Param", ctk.Key)
            dbCommand.Parameters.AddWithValue("@Value", Izraz)
            dbCommand.ExecuteNonQuery()
        Next

        For Each kvp2 As KeyValuePair(Of String, ComboItem) In Proc100.Units.Items

            ' Energy counter settings
            If kvp2.Key Like "EnCnt*" Then
                ' The last two characters of the key give the counter number; e.g. "EnCnt03" gives
                ' 3 and stores its unit under E_unit2, since & binds looser than the subtraction.
                Dim Number As Byte = Convert.ToSByte(Microsoft.VisualBasic.Right(kvp2.Key, 2))
                ' Number 0 is skipped, so keys ending in "00" produce no row.
                If Number > 0 Then
                    Dim kWh_Ver1 As Byte = Proc100.Units.ConvertUnitNoToVer1(kvp2.Value)

                    dbCommand = New OleDb.OleDbCommand("INSERT INTO [Setting] ([Param],[Value]) VALUES (?,?)", Db)
                    dbCommand.Parameters.AddWithValue("@Param", "E_unit" & Number - 1)
                    dbCommand.Parameters.AddWithValue("@Value", CStr(kWh_Ver1))
                    dbCommand.ExecuteNonQuery()
                End If
            End If

            ' Impulse exp
            If kvp2.Key Like "ImpExpEnCnt*" Then
                ' Same numbering as above, stored under E_stat (number minus 1), converted through
                ' ConvertImpExpNoFromVer1.
                Dim Number As Byte = Convert.ToSByte(Microsoft.VisualBasic.Right(kvp2.Key, 2))
                If Number > 0 Then
                    Dim ImpExp_Ver1 As Byte = Proc100.Units.ConvertImpExpNoFromVer1(kvp2.Value)
                    dbCommand = New OleDb.OleDbCommand("INSERT INTO [Setting] ([Param],[Value]) VALUES (?,?)", Db)
                    dbCommand.Parameters.AddWithValue("@Param", "E_stat" & Number - 1)
                    dbCommand.Parameters.AddWithValue("@Value", CStr(ImpExp_Ver1))
                    dbCommand.ExecuteNonQuery()
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Builds tab-separated text for the clipboard: the source line and a header, then visible Type
    ''' settings prefixed with the device type, then each visible tree group's visible settings
    ''' prefixed with the group text.
    ''' </summary>
    Public Sub CopySettings(ByVal Source As String)
        Dim text As String
        text = Source & vbCrLf & vbCrLf _
                & ResLang.GetString("Res14_frmSettings_01") & vbTab _
                & ResLang.GetString("Res14_frmSettings_02") & vbCrLf

        For Each kvp In Settings
            If kvp.Value.Group = "Type" And kvp.Value.Visible Then
                text &= Info.DeviceTypeOM & "\" & kvp.Value.Name & vbTab _
                        & kvp.Value.Text & vbCrLf
            End If

        Next

        ' Group order follows Tree.Items, and within a group the Settings order, so the output
        ' matches the loaded order.
        For Each kvp_tree As KeyValuePair(Of String, objSettingTreeNodes) In Tree.Items
            If kvp_tree.Value.Visible Then
                For Each kvp In Settings
                    If kvp.Value.Group = kvp_tree.Key And kvp.Value.Visible Then
                        If kvp.Value.Refresh Then kvp.Value.ToString()
                        text &= kvp_tree.Value.Text & "\" & kvp.Value.Name & vbTab _
                                 & kvp.Value.Text & vbCrLf
                    End If
                Next
            End If
        Next

        ' The clipboard is cleared before the new text is placed, replacing whatever it held.
        Clipboard.Clear()
        Clipboard.SetText(text)
    End Sub

    Public Sub TreeAddNodes()
        ' The device image is copied from the main form's list into the tree's list only once per
        ' key, so repeated calls do not add duplicates.
        Dim imgKey As String = MySMA.Devices(Info.DeviceTypeOM).Image
        If Not frmNastavitve.ImgTreeNodes.Images.ContainsKey(imgKey) Then
            frmNastavitve.ImgTreeNodes.Images.Add(imgKey, MDIForm1.imgDevices.Images(imgKey))
        End If

        ' The tree control is cleared and rebuilt from a single root "Type" node, so
        ' TreeRefreshNodes can find "Type" as a parent.
        Tree.TreeControl.Nodes.Clear()
        Tree.TreeControl.Nodes.Add("Type", Info.DeviceTypeOM, imgKey, imgKey)
        Tree.TreeControl.Nodes("Type").Tag = "Type"

        TreeRefreshNodes()
    End Sub

    ''' <summary>
    ''' Syncs Tree.TreeControl with Tree.Items: visible items missing from the control are inserted
    ''' under their Relative parent, existing ones get their text updated, and invisible ones are
    ''' removed.
    ''' </summary>
    Public Sub TreeRefreshNodes()

        Dim tnParrent As TreeNode
        Dim tnFound() As TreeNode

        For Each kvp As KeyValuePair(Of String, objSettingTreeNodes) In Tree.Items
            If kvp.Value.Visible Then

                '--Node ne obstaja zato ga osvezimo
                If Tree.TreeControl.Nodes.Find(kvp.Key, True).Count = 0 Then

                    '--Preverjamo parrent node
                    tnFound = Tree.TreeControl.Nodes.Find(kvp.Value.Relative, True)

                    '--Parrent node obstaja
                    If tnFound.Count <> 0 Then
                        tnParrent = tnFound(0)
                        ' The insert position comes from GetNodeIndex, and the image key comes
                        ' from the shared node definition for this key.
                        tnParrent.Nodes.Insert(GetNodeIndex(kvp), kvp.Key, kvp.Value.Text, _
                                                MySMA.SettNodes(kvp.Key).Image, MySMA.SettNodes(kvp.Key).Image)
                        tnParrent.Nodes(kvp.Key).Tag = kvp.Key
                        tnParrent.Expand()

                        '--Comm node collapse
                        If tnParrent.Tag = "Comm" Then
                            If MyApp.OMcustom.PushNodeCollapse Then tnParrent.Collapse()
                        End If
                    End If

                Else

                    tnFound = Tree.TreeControl.Nodes.Find(kvp.Key, True)
                    '--Samo ce se besedilo spremeni
                    If tnFound.Count <> 0 Then
                        ' The text is only assigned when it differs, avoiding needless redraws of
                        ' an unchanged node.
                        If tnFound(0).Text <> kvp.Value.Text Then tnFound(0).Text = kvp.Value.Text
                    End If
                End If
            Else
                '--Node pobrisemo vit samo ce obstaja
                tnFound = Tree.TreeControl.Nodes.Find(kvp.Key, True)
                If tnFound.Count > 0 Then Tree.TreeControl.Nodes.Remove(tnFound(0))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Counts the items in Tree.Items before Node that share its Relative, visible or not; e.g. the
    ''' third child of a parent yields 2.
    ''' </summary>
    Private Function GetNodeIndex(ByVal Node) As Int16
        GetNodeIndex = 0
        For Each kvp As KeyValuePair(Of String, objSettingTreeNodes) In Tree.Items
            If Node.Key = kvp.Key Then Exit For
            If Node.Value.Relative = kvp.Value.Relative Then GetNodeIndex += 1
        Next
    End Function


    Public Function GetRecorderParamsCount(ByVal PartIndex As Byte, ByRef MyHarmonicCodeList As List(Of Int16)) As Int16
        Dim HarmonicShortCodeList As New List(Of Int16)
        Dim Number As Byte
        Dim SkupinaMer As String

        ' The partition number becomes a group letter: 1 gives "A", 2 gives "B".
        SkupinaMer = ChrW(PartIndex + 64)

        '--Samo ce imamo ta parameter na napravi
        Number = Settings("M_Count_" & SkupinaMer).Reg(1).New_ValueDec
        '--Preizkusena naprava
        If Settings.ContainsKey("M_Func_" & SkupinaMer) Then
            ' When M_Func_ is 1, M_RecGrp_ (0, 1 or 2) replaces the count with 189, three ranges
            ' of 63 codes each.
            If Settings("M_Func_" & SkupinaMer).Reg.ContainsKey(1) AndAlso Settings("M_Func_" & SkupinaMer).Reg(1).New_ValueDec = 1 Then

                Select Case Settings("M_RecGrp_" & SkupinaMer).Reg(1).New_ValueDec
                    Case 0
                        ' For group 0 the ranges 321–383, 385–447 and 449–511 are used, so 320,
                        ' 384 and 448 are left out; groups 1 and 2 follow the same pattern, 256
                        ' and 512 higher.
                        Number = 189
                        For i As Int16 = 321 To 383
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 385 To 447
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 449 To 511
                            HarmonicShortCodeList.Add(i)
                        Next

                    Case 1
                        Number = 189
                        For i As Int16 = 577 To 639
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 641 To 703
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 705 To 767
                            HarmonicShortCodeList.Add(i)
                        Next

                    Case 2
                        Number = 189
                        For i As Int16 = 833 To 895
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 897 To 959
                            HarmonicShortCodeList.Add(i)
                        Next
                        For i As Int16 = 961 To 1023
                            HarmonicShortCodeList.Add(i)
                        Next

                End Select

            End If
        End If

        ' The code list is only handed back when the caller passed a non-Nothing list, and it
        ' replaces that list rather than adding to it.
        If Not IsNothing(MyHarmonicCodeList) Then MyHarmonicCodeList = HarmonicShortCodeList
        GetRecorderParamsCount = Number
    End Function
#End Region

#Region "Subroutines/Functions"
    ''' <summary>
    ''' Rebuilds all catalogue state for one device: tree nodes from SettTree, settings and read
    ''' blocks from the device's Sett_ table filtered by Key and firmware, then limits from the
    ''' Config tables, then device-flag adjustments.
    ''' </summary>
    Private Sub LoadSettingsDatabase(ByVal DeviceTypeOM As String, ByVal DeviceType As String, ByVal Key As String, ByVal SoftVer As Integer)
        Dim ExtRegName As String = ""

        Settings.Clear()
        Tree.Items.Clear()
        ReadNiz.Items.Clear()
        ReadNiz.RegLenght.Clear()
        Me.IO_Types.Items.Clear()

        ' MaxRegRead comes from the device family and limits how ReadNiz groups registers.
        ReadNiz.MaxRegRead = MySMA.DevGamas(MySMA.Devices(DeviceTypeOM).Gama).MaxRegRead

        '---Odpremo povezavo---
        Dim MySettingsConnection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        Dim MySettingsReader As OleDb.OleDbDataReader
        Dim MySettingsCommand As OleDb.OleDbCommand

        MySettingsConnection.Open()

        '---Sett tree---
        '---Nalozimo drevo nastavitev---
        MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM SettTree WHERE TableSett = ? ORDER BY Index", MySettingsConnection)
        MySettingsCommand.Parameters.AddWithValue("@TableSett", MySMA.Devices(DeviceTypeOM).TableSett)
        MySettingsReader = MySettingsCommand.ExecuteReader

        Dim SettName As String

        Dim MySettingsTreeNodes As objSettingTreeNodes

        While MySettingsReader.Read

            MySettingsTreeNodes = New objSettingTreeNodes
            MySettingsTreeNodes.Relative = MySettingsReader("Relative")
            MySettingsTreeNodes.ConfigKey = MySettingsReader("ConfigKey") & ""
            MySettingsTreeNodes.ConfigValue = MySettingsReader("ConfigValue") & ""
            MySettingsTreeNodes.Text = MySMA.SettNodes(MySettingsReader("Key")).Text
            MySettingsTreeNodes.GroupDownload = MySMA.SettNodes(MySettingsReader("Key")).GroupDownload

            Tree.Items.Add(MySettingsReader("Key"), MySettingsTreeNodes)
        End While
        ' The tree object is bound to the settings form's tree control, which TreeAddNodes and
        ' TreeRefreshNodes then fill.
        Tree.TreeControl = frmNastavitve.Tree1
        MySettingsReader.Close()

        '---Sett Type (Nalozimo sifrant nastavitev)---
        Dim DbDevSettings As String = "Sett_" & MySMA.Devices(DeviceTypeOM).TableSett

        ' Key picks the row filter: Measurements, MemoryInfo and Memory use their flag columns,
        ' and any other key takes every row, leaving out Minfo rows when the device has memory.
        ' DeviceType is placed in the WHERE clause as a column expression, and SW <= SoftVer drops
        ' settings newer than the firmware.
        Select Case Key
            Case "Measurements"
                MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM " & DbDevSettings & " WHERE " & DeviceType & " AND Meas AND SW <= " & SoftVer & " AND GroupKey <> 'MemoryInfo' ORDER BY Index", MySettingsConnection)
            Case "MemoryInfo"
                MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM " & DbDevSettings & " WHERE " & DeviceType & " AND Minfo AND SW <= " & SoftVer & " ORDER BY Index", MySettingsConnection)
            Case "Memory"
                MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM " & DbDevSettings & " WHERE " & DeviceType & " AND Memo AND SW <= " & SoftVer & " AND GroupKey <> 'MemoryInfo' ORDER BY Index", MySettingsConnection)
            Case Else
                If MySMA.Devices(DeviceTypeOM).Memory > 0 Then
                    MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM " & DbDevSettings & " WHERE " & DeviceType & " AND NOT Minfo AND SW <= " & SoftVer & " AND GroupKey <> 'MemoryInfo' ORDER BY Index", MySettingsConnection)
                Else
                    MySettingsCommand = New OleDb.OleDbCommand("SELECT * FROM " & DbDevSettings & " WHERE " & DeviceType & " AND SW <= " & SoftVer & " AND GroupKey <> 'MemoryInfo' ORDER BY Index", MySettingsConnection)
                End If
        End Select

        MySettingsReader = MySettingsCommand.ExecuteReader
        Dim MySetting As objSetting

        While MySettingsReader.Read


            MySetting = New objSetting
            SettName = MySettingsReader("Key")
            If MySMA.SettingNames.ContainsKey(SettName) Then
                MySetting.Name = MySMA.SettingNames(SettName).Name
                MySetting.ToolTip = MySMA.SettingNames(SettName).ToolTipText
                MySetting.HelpTopic = MySMA.SettingNames(SettName).HelpTopic
            End If
            MySetting.Group = MySettingsReader("GroupKey")
            MySetting.Address = MySettingsReader("Start")
            MySetting.NumOfReg = MySettingsReader("Len")
            MySetting.DecodeReg = MySettingsReader("DecReg") & ""
            MySetting.DecodeText = MySettingsReader("DecText") & ""
            MySetting.Refresh = MySettingsReader("Refresh")
            MySetting.Visible = MySettingsReader("Visible")

            MySetting.EditControl = MySettingsReader("EditCnt") & ""
            ' A setting is editable exactly when it names an edit control; the config tables below
            ' may later clear EditControl without resetting EditEnable.
            If MySetting.EditControl = "" Then
                MySetting.EditEnable = False
            Else
                MySetting.EditEnable = True
            End If

            MySetting.Min = MySettingsReader("Min")
            MySetting.Max = MySettingsReader("Max")
            MySetting.DecMest = MySettingsReader("DecMest")
            MySetting.Download = MySettingsReader("Dwld")
            MySetting.DownloadType = MySettingsReader("DwldType")
            MySetting.SaveToFile = MySettingsReader("File")
            MySetting.LockMID = MySettingsReader("LockMID")
            MySetting.Action1 = MySettingsReader("Action1") & ""
            MySetting.Action1_Flag = MySettingsReader("Flag1") & ""
            MySetting.Action2 = MySettingsReader("Action2") & ""
            MySetting.Action2_Flag = MySettingsReader("Flag2") & ""
            MySetting.ReadIndex = MySettingsReader("Rindex")
            MySetting.PasswordLevel = MySettingsReader("PwdLevel")
            MySetting.CheckConnection = MySettingsReader("Chk_Con")
            MySetting.MsgBox = MySettingsReader("MsgBox")
            ' Keys must be unique within the query result, as Dictionary.Add throws on a
            ' duplicate.
            Settings.Add(MySettingsReader("Key"), MySetting)

            '--Dodamo register v niz registrov ki jih beremo
            ReadNiz.AddRegister(MySettingsReader("Start"), MySettingsReader("Len"), MySettingsReader("Rindex"))

            ' A group with at least one setting is made visible, together with its direct parent
            ' only, one level up.
            If Tree.Items.ContainsKey(MySettingsReader("GroupKey")) Then
                Dim MySettTree As objSettingTreeNodes = Tree.Items(MySettingsReader("GroupKey"))
                MySettTree.Visible = True
                If Tree.Items.ContainsKey(MySettTree.Relative) Then Tree.Items(MySettTree.Relative).Visible = True
            End If

            ' LockMID settings become read-only and excluded from download for devices flagged
            ' "LockMID", and for "LockMID_FW" devices only when SoftVer is from 200 up to 998.
            If MySetting.LockMID Then

                '--Majhni Firm-waver
                If MySMA.Devices(DeviceTypeOM).Flag = "LockMID_FW" Then

                    ' Firmware from december 2013
                    If SoftVer >= 200 And SoftVer < 999 Then
                        MySetting.EditEnable = False
                        MySetting.Download = False
                    End If
                End If

                If MySMA.Devices(DeviceTypeOM).Flag = "LockMID" Then
                    MySetting.EditEnable = False
                    MySetting.Download = False
                End If
            End If
        End While
        MySettingsReader.Close()

        '---Config InOut Tabela---
        MySettingsCommand = New OleDb.OleDbCommand("SELECT RegName,Value,Enabled FROM Config_Communication WHERE Type=?", MySettingsConnection)
        MySettingsCommand.Parameters.AddWithValue("@Type", MySMA.Devices(DeviceTypeOM).TableIO_Config)
        MySettingsReader = MySettingsCommand.ExecuteReader
        ' Only the first Config_Communication row is used; with no row, I_Comm and I_Comm1 lose
        ' their edit control.
        If MySettingsReader.Read Then
            If Settings.ContainsKey(MySettingsReader("RegName")) Then
                Settings(MySettingsReader("RegName")).Max = MySettingsReader("Value")
                If Not MySettingsReader("Enabled") Then Settings(MySettingsReader("RegName")).EditControl = ""
            End If
        Else
            If Settings.ContainsKey("I_Comm") Then Settings("I_Comm").EditControl = ""
            If Settings.ContainsKey("I_Comm1") Then Settings("I_Comm1").EditControl = ""
        End If
        MySettingsReader.Close()

        MySettingsCommand = New OleDb.OleDbCommand("SELECT RegName,Value,Enabled,Dual,Extender FROM Config_InOut WHERE Type=?", MySettingsConnection)
        MySettingsCommand.Parameters.AddWithValue("@Type", MySMA.Devices(DeviceTypeOM).TableIO_Config)
        MySettingsReader = MySettingsCommand.ExecuteReader

        ' Each matching Config_InOut row sets the setting's Max, may clear its edit control and
        ' copies a non-empty Dual into ActionCode1.
        While MySettingsReader.Read
            If Settings.ContainsKey(MySettingsReader("RegName")) Then
                Settings(MySettingsReader("RegName")).Max = MySettingsReader("Value")


                If Not MySettingsReader("Enabled") Then Settings(MySettingsReader("RegName")).EditControl = ""

                If (MySettingsReader("Dual") & "") <> "" Then Settings(MySettingsReader("RegName")).ActionCode1 = MySettingsReader("Dual")
                If MySettingsReader("Extender") = True Then
                    ' When several rows are Extender, the last one read wins.
                    ExtRegName = MySettingsReader("RegName")
                End If
            End If
        End While
        MySettingsReader.Close()

        MySettingsConnection.Close()

        ' All Extend_* tree nodes are moved under an IOmodule node named from the extender's last
        ' two characters, e.g. "I_Out_03" gives "IOmodule_03".
        If ExtRegName <> "" Then
            For Each kvp In Tree.Items
                If kvp.Key Like "Extend_*" Then kvp.Value.Relative = "IOmodule_" & Microsoft.VisualBasic.Right(ExtRegName, 2)
            Next
        End If


        '---Proc100---
        Proc100.Exist_SecondaryCurrent = Settings.ContainsKey("C_A_Sec")
        Proc100.LoadP100Database(DeviceTypeOM)

        If MySMA.Devices(DeviceTypeOM).Flag = "Hide_Pulse_LED" Then
            ' The pulse-LED settings are dropped from Settings for this flag; Dictionary.Remove
            ' does nothing when a key is absent.
            Settings.Remove("E_LED_Cnt")
            Settings.Remove("E_LED_NoP")
            Settings.Remove("E_LED_Len")
        End If

        '-HIDE CT-
        If MySMA.Devices(DeviceTypeOM).Flag = "Hide_CT_65A" Then
            ' The CT and VT ratio settings are passed to EnableSetting with the same arguments for
            ' devices flagged Hide_CT_65A.
            EnableSetting("C_V_Prim", Me, False, False, True)
            EnableSetting("C_V_Sec", Me, False, False, True)
            EnableSetting("C_A_Prim", Me, False, False, True)
            EnableSetting("C_A_Sec", Me, False, False, True)
            EnableSetting("C_A_Prim_Aux", Me, False, False, True)
            EnableSetting("C_A_Sec_Aux", Me, False, False, True)
        End If

        '--Dodajanje tolerance SenAmp2-pripravnik
        If MySMA.Devices(DeviceTypeOM).Flag = "AddCu10" And MyOptions.ChangeUserFuncToCu10 Then
            ' L_Karakt switches to the cbx_SenFun2 decoder only when both the device flag and the
            ' user option are set.
            If Settings.ContainsKey("L_Karakt") Then Settings("L_Karakt").DecodeText = "cbx_SenFun2"

        End If

    End Sub
#End Region

End Class
