' Reads a measuring instrument's recorded memory into a new Jet database, either live from the
' device or from a binary memory image file. GetInfo builds the Parts dictionary from the device's
' "MemoryInfo" settings, and ReadMemory relies on that: it creates the database, sizes the
' progress bar from each checked part's pointer count, then reads each checked part. ReadSD
' instead rebuilds Parts from the image header and streams each part's block from the file.
' TypeOM, DeviceDate, DateFunctions and DbConnection are set by these entry points and shared with
' each part, which receives this object as its owner. Later calls name the output file, write back
' the reading date, load quality parameters or erase parts.
Imports MiQen2.OleDb
Imports System.IO

Public Class clsMemory
    Public Parts As New Dictionary(Of String, clsMemoryPart)
    Public QualityParams As New Dictionary(Of String, objQualityParam)
    ''' <summary>
    ''' FileName is the database path ReadMemory creates and opens, so it must be set before that
    ''' call.
    ''' </summary>
    Public TypeOM, MemorySize As String, LastReadingDate As String, SelectedTab As String, PathName As String, FileName As String
    Public ReadingTemplate As String, ReportDate As String
    Public DeviceDate, ReadingStartDate As Date
    Public MemoryType As Byte
    Public InfoSett As New ObjMainSettings, MemorySett As New ObjMainSettings
    Public DbConnection As OleDbConnection
    Public DateFunctions As objDateFunctions
    Public InfoPrint As New objMemoryPrintInfo
    Public InfoExport As New objInfoExport
    Public FileNameCounter As Long = 1
    Public MeasGroupMaxLen As Integer

    ''' <summary>
    ''' Clears and rebuilds Parts from the device's MemoryInfo settings, and must run before
    ''' ReadMemory, which reuses the MemoryType and Parts set here. If RTClock does not hold a valid
    ''' date, the local time is used instead, and its year also seeds DateFunctions.
    ''' </summary>
    Public Sub GetInfo(ByVal newTypeOM As String, SoftVer_Str As String, ByVal SerNo As String)
        Dim I As Byte
        Parts.Clear()
        TypeOM = newTypeOM
        MemoryType = MySMA.Devices(TypeOM).Memory
        InfoSett.ReadSettings(TypeOM, "MemoryInfo", False, False, False, SoftVer_Str, SerNo)
        MemorySize = InfoSett.Settings.Item("Memo_Size").Text
        If IsDate(InfoSett.Settings.Item("RTClock").Text) Then
            DeviceDate = InfoSett.Settings.Item("RTClock").Text
        Else
            DeviceDate = Now()
        End If
        LastReadingDate = InfoSett.Settings.Item("ReadingDate").Text
        DateFunctions = New objDateFunctions(MemoryType, Year(DeviceDate))
        ' Keys are tried in the order 1 to 5, then 8, 7, 6. A key with no Part_Type setting, or
        ' with a value of zero, gets no part.
        Dim List As String() = {"1", "2", "3", "4", "5", "8", "7", "6"}
        For I = 0 To UBound(List)
            If InfoSett.Settings.ContainsKey("Part_Type" & List(I)) Then
                ' The setting text is compared with 0 by implicit numeric conversion. Once a part
                ' exists, its Records, Rec_Size, Interval, Write_Pos and Used settings are looked
                ' up by the same key suffix.
                If InfoSett.Settings.Item("Part_Type" & List(I)).Text > 0 Then
                    Parts.Add(List(I), New clsMemoryPart(Me, List(I), InfoSett.Settings.Item("Part_Type" & List(I)).Text, InfoSett.Settings.Item("Block_Size").Text, InfoSett.Settings.Item("Records" & List(I)).Text, InfoSett.Settings.Item("Rec_Size" & List(I)).Text, InfoSett.Settings.Item("Interval" & List(I)).Text, InfoSett.Settings.Item("Write_Pos" & List(I)).Text, InfoSett.Settings.Item("Used" & List(I)).Text, InfoSett.Settings.Item("M_Status").Text, InfoSett.Settings.Item("Roll").Reg(1).New_ValueHex, True))
                End If
            End If
        Next
    End Sub

    Public Function ReadMemory(TypeOM As String, SoftVer_Str As String, SerNo As String) As Boolean
        InfoSett.ReadSettings(TypeOM, "MemoryInfo", False, False, False, SoftVer_Str, SerNo)
        If IsDate(InfoSett.Settings.Item("RTClock").Text) Then
            DeviceDate = InfoSett.Settings.Item("RTClock").Text
        Else
            DeviceDate = Now()
        End If
        ' Uses the MemoryType stored by GetInfo rather than one looked up from the TypeOM
        ' argument.
        DateFunctions = New objDateFunctions(MemoryType, Year(DeviceDate))
        MemorySett.ReadSettings(TypeOM, "Memory", False, False, False, SoftVer_Str, SerNo)
        If Not BazaDevices.CreateDatabase(TypeOM, FileName, True, True, DeviceDate) Then Return False
        DbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
        DbConnection.Open()
        MemorySett.SaveSettingsToDatabase(DbConnection)
        ' GetPointers also truncates ReadingStartDate, so the bar maximum is the total pointer
        ' count of checked parts from that day on.
        frmStatusReadMemory.Bar1.Maximum = GetPointers()
        frmStatusReadMemory.btnCancel.Enabled = True

        ' Every part gets its recorded parameters and a database table, but only checked parts are
        ' read. The first ReadPart failure ends the loop and makes the whole call return False.
        For Each Part In Parts
            Part.Value.GetRecordedParameters()
            Part.Value.CreateDatabaseTable(DbConnection)
            If Part.Value.Checked Then If Not Part.Value.ReadPart() Then Return False
        Next
        ' The shared counter advances only after a full successful read, so the next fallback name
        ' from DefaultFileName gets a new number.
        MyAnalyzes.FileNameCounter += 1
        Return True
    End Function

    ''' <summary>
    ''' Converts a memory image file (FileNameMMC) into the database FileNameDD2. The file holds, in
    ''' order, a 2-byte version, a 16-character device type, an 8-byte device date, a 4-byte reading
    ''' start, a 2-byte part count, 32-, 16- and 56-byte blocks, the Memory settings, and then one
    ''' keyed block per part.
    ''' </summary>
    Public Function ReadSD(ByVal FileNameMMC As String, ByVal FileNameDD2 As String) As Boolean
        Dim fRead As FileStream
        Dim fs As BinaryReader
        Dim NumOfParts, DevMemoryType As Byte
        Dim I1 As Byte
        Dim I2, I3 As Integer
        Dim Version As Short
        Dim T As Byte()
        Dim Barvni_Meni, Tipka_Zaraslov, Tipka_PinKoda As Byte()
        Dim NumOfPointers() As Long, BaseAddressTP() As Long
        Dim Pointers As Long
        Dim SoftVerRAM As String, Key As String
        Parts.Clear()
        fRead = New FileStream(FileNameMMC, FileMode.Open)
        fs = New BinaryReader(fRead, System.Text.Encoding.ASCII)
        Version = DecodeSettMeas.DecodeT1(fs.ReadBytes(2), 0)
        ' Only version 1 is accepted, and the stream is closed before the message is shown.
        If Version <> 1 Then
            fs.Close()
            fRead.Close()
            Call MsgDatotekaNapacnaVerzija()
            Return False
        End If
        TypeOM = New String(fs.ReadChars(16))
        ' Any device key that the file's type text starts with, ignoring case (InStr returns 1),
        ' replaces TypeOM with that device's own TypeOM name. If several keys match, the last one
        ' enumerated wins.
        For Each I In MySMA.Devices
            If InStr(1, UCase(TypeOM), UCase(I.Key)) = 1 Then TypeOM = I.Value.TypeOM
        Next
        DevMemoryType = MySMA.Devices(TypeOM).Memory
        T = fs.ReadBytes(8)
        ' The eight bytes are split into four 2-byte words, and each word becomes a 4-digit hex
        ' string for the date decoder.
        DeviceDate = DecodeSettMeas.Decode_DateTime_Memory(DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 0), 4), DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 2), 4), DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 4), 4), DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 6), 4))
        ReportDate = DeviceDate
        If Not BazaDevices.CreateDatabase(TypeOM, FileNameDD2, True, True, ReportDate) Then
            fs.Close()
            fRead.Close()
            Return False
        End If
        DbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileNameDD2)
        DbConnection.Open()
        T = fs.ReadBytes(4)
        ReadingStartDate = DecodeSettMeas.Decode_DateT10(DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 0), 4), DecodeSettMeas.CodeHex(DecodeSettMeas.DecodeT1(T, 2), 4))
        DateFunctions = New objDateFunctions(DevMemoryType, Year(DeviceDate))
        NumOfParts = DecodeSettMeas.DecodeT1(fs.ReadBytes(2), 0)
        ' These three blocks are read here so the stream advances, and they are later passed to
        ' the info settings reader.
        Barvni_Meni = fs.ReadBytes(32)
        Tipka_PinKoda = fs.ReadBytes(16)
        Tipka_Zaraslov = fs.ReadBytes(56)
        ' There is one slot per part key 1 to 8, at index key - 1. The counts and sizes come from
        ' ReadSetingsFromSD_Info and are used to skip unwanted part blocks.
        ReDim NumOfPointers(7), BaseAddressTP(7)

        ' The Memory settings follow the fixed header directly in the stream, so they must be read
        ' before any part block.
        MemorySett.ReadSettingsFromSD(TypeOM, "Memory", fs)
        Call MdiStatusBar_Povecaj(1)
        MemorySett.SaveSettingsToDatabase(DbConnection)
        Call MdiStatusBar_Povecaj(1)
        SoftVerRAM = MemorySett.Settings.Item("I_SoftVer").Text
        InfoSett.ReadSetingsFromSD_Info(TypeOM, SoftVerRAM, Barvni_Meni, Tipka_PinKoda, Tipka_Zaraslov, NumOfPointers, BaseAddressTP)
        For Each I2 In NumOfPointers
            Pointers += I2
        Next
        ' The progress total is the summed pointer count of all parts plus two.
        Call MdiStatusBar_Ini("Convert", Pointers + 2, ProgressBarStyle.Blocks)
        Dim list As String() = {"1", "2", "3", "4", "5", "8", "7", "6"}
        For I1 = 0 To UBound(list)
            If InfoSett.Settings.ContainsKey("Part_Type" & list(I1)) Then
                ' Here a part exists only when the decimal value of Part_Type's first register is
                ' above zero.
                If InfoSett.Settings.Item("Part_Type" & list(I1)).Reg(1).New_ValueDec > 0 Then
                    ' Block size, interval, write position, used count and status are zero because
                    ' the data comes from the image; so no device is asked for a first record's date.
                    Dim Part As New clsMemoryPart(Me, list(I1), InfoSett.Settings.Item("Part_Type" & list(I1)).Text, 0, InfoSett.Settings.Item("Records" & list(I1)).Text, InfoSett.Settings.Item("Rec_Size" & list(I1)).Text, 0, 0, 0, 0, 0, False)
                    Parts.Add(list(I1), Part)
                    Part.GetRecordedParameters()
                    Part.CreateDatabaseTable(DbConnection)
                End If
            End If
        Next

        ' Each block starts with a 2-byte part key, held as a String and converted implicitly when
        ' used as an index. A key with no part skips NumOfPointers × BaseAddressTP bytes; for
        ' example, key 3 with 100 pointers of 64 bytes skips 6400 bytes.
        For I3 = 1 To NumOfParts
            Key = DecodeSettMeas.DecodeT1(fs.ReadBytes(2), 0)
            If Parts.ContainsKey(Key) Then
                Parts.Item(Key).ReadPartSD(fs)
            Else
                fs.BaseStream.Position += (NumOfPointers(Key - 1) * BaseAddressTP(Key - 1))
            End If
        Next
        fs.Close()
        fRead.Close()
        Return True
    End Function

    ''' <summary>
    ''' Formatting to "Short Date" and assigning back drops the time part, so a 14:30 start becomes
    ''' midnight of the same day. Only checked parts add their pointer counts.
    ''' </summary>
    Private Function GetPointers() As Integer
        Dim Pointers As Integer = 0
        ReadingStartDate = Format(ReadingStartDate, "Short Date")
        For Each Part In Parts
            If Part.Value.Checked Then
                Pointers += Part.Value.GetPointer(ReadingStartDate, ReadingTemplate)
            End If
        Next
        Return Pointers
    End Function

    ''' <summary>
    ''' Starts from the current time, so the result is never later than now. With no parts, or none
    ''' with a valid first-record date, it returns Now.
    ''' </summary>
    Public Function MinimumDateAllParts() As Date
        Dim MinDate As Date = Now()
        For Each Part In Parts
            If IsDate(Part.Value.DateOfFirstRecord) Then
                If Part.Value.DateOfFirstRecord < MinDate Then MinDate = Part.Value.DateOfFirstRecord
            End If
        Next
        Return MinDate
    End Function

    ''' <summary>
    ''' Index picks a naming pattern from the serial number, a description or the device date. The
    ''' chosen text is used only if IsValidTableName accepts it; otherwise, as with an unknown
    ''' index, the localized "Res85_Data" text plus the shared counter is returned.
    ''' </summary>
    Public Function DefaultFileName(Index As Byte) As String
        Dim Datum As String = Format(DeviceDate, "Short Date"), ime As String = ResLang.GetString("Res85_Data") & MyAnalyzes.FileNameCounter, Str As String = ""
        Select Case Index
            Case 1 : Str = InfoSett.Settings.Item("I_SerNo").Text
            Case 2 : Str = InfoSett.Settings.Item("I_SerNo").Text & " (" & Datum & ")"
            Case 3 : Str = InfoSett.Settings.Item("S_Desc2").Text
            Case 4
                Str = InfoSett.Settings.Item("S_Desc2").Text
                If Str = "" Then Str = ime
                Str = Str & " (" & Datum & ")"
            Case 5 : Str = InfoSett.Settings.Item("S_Desc1").Text
            Case 6
                Str = InfoSett.Settings.Item("S_Desc1").Text
                If Str = "" Then Str = ime
                Str = Str & " (" & Datum & ")"
            ' This gives a compact local timestamp in the form yyyyMMddTHHmmss.
            Case 7 : Str = Format(DeviceDate.Year, "0000") & Format(DeviceDate.Month, "00") & Format(DeviceDate.Day, "00") & "T" & Format(DeviceDate.Hour, "00") & Format(DeviceDate.Minute, "00") & Format(DeviceDate.Second, "00")
            Case 8
                ' This is the same pattern in UTC with a trailing Z. ToUniversalTime treats an
                ' Unspecified date as local time.
                Dim T As Date = DeviceDate.ToUniversalTime
                Str = Format(T.Year, "0000") & Format(T.Month, "00") & Format(T.Day, "00") & "T" & Format(T.Hour, "00") & Format(T.Minute, "00") & Format(T.Second, "00") & "Z"
        End Select
        If IsValidTableName(Str, False) Then ime = Str
        Return ime
    End Function

    ''' <summary>
    ''' Works only after the level-1 password check succeeds. It writes the device date into the
    ''' four registers at the ReadingDate address, then zeroes every register of the Used setting
    ''' for each checked part.
    ''' </summary>
    Public Sub SaveReadingDateTime()
        If CheckPassword(TypeOM, 1, "Memory") Then
            Dim Beg As Long = InfoSett.Settings.Item("ReadingDate").Address
            ' Time and date encodings join into one hex string that is sent as 4-digit words; for
            ' example, I = 3 sends Mid(HexStr, 9, 4) to register Beg + 2.
            Dim HexStr As String = Code_TimeT9(DeviceDate.Hour, DeviceDate.Minute, DeviceDate.Second) & Code_DateT10(DeviceDate.Year, DeviceDate.Month, DeviceDate.Day)
            For I As Byte = 1 To 4
                MyComm.WriteReg(Beg + I - 1, CodeT1(Convert.ToInt32(Mid(HexStr, I * 4 - 3, 4), 16)))
            Next
            For Each Part In Parts
                If Part.Value.Checked Then
                    For I As Byte = 1 To InfoSett.Settings.Item("Used" & Part.Key).NumOfReg
                        MyComm.WriteReg(InfoSett.Settings.Item("Used" & Part.Key).Address + I - 1, CodeT1(0))
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds QualityParams from the Q_Params rows for one standard whose RecordSize is no larger
    ''' than the given size, in Index order. Two rows with the same Key would make Add throw.
    ''' </summary>
    Public Sub LoadQualityDatabase(Q_Standard As Byte, RecordSize As Byte)
        Dim DB As OleDbConnection, conn As OleDbCommand, Rst As OleDbDataReader, Param As objQualityParam
        QualityParams.Clear()
        DB = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MyApp.Database_SMA)
        DB.Open()
        conn = New OleDbCommand("SELECT * FROM Q_Params WHERE Standard=" & Q_Standard & " AND RecordSize<=" & RecordSize & " ORDER BY Index", DB)
        Rst = conn.ExecuteReader
        Do While Rst.Read = True
            Param = New objQualityParam
            Param.SortIndex = Rst.Item("Index")
            Param.Key = Rst.Item("Key")
            Param.Group = Rst.Item("Group")
            Param.FromKey = Rst.Item("FromKey")
            Param.ToKey = Rst.Item("ToKey")
            Param.BinaryPosition = Rst.Item("BinaryPosition")
            Param.MultiPhasePosition = Rst.Item("MultiPhasePos")
            Param.SettKey = Rst.Item("SettKey")
            Param.LimitKey = Rst.Item("LimitKey")
            ' Appending "" turns a database null into an empty string for these text columns.
            Param.ReferenceKey1 = Rst.Item("ReferenceKey1") & ""
            Param.ReferenceKey2 = Rst.Item("ReferenceKey2") & ""
            Param.ChartKey = Rst.Item("ChartKey")
            Param.TableStyle = Rst.Item("TableStyle")
            Param.Flagging = Rst.Item("Flagging")
            Param.Statistics = Rst.Item("Statistics")
            Param.Percent = Rst.Item("Percent")
            Param.Bipolar = Rst.Item("Bipolar")
            Param.Phase3 = Rst.Item("Phase3")
            Param.ShowPercent = Rst.Item("ShowPercent")
            Param.UnitKey = Rst.Item("UnitKey") & ""
            Param.ShowAbs = Rst.Item("ShowAbs") & ""
            Param.ShowCode = Rst.Item("ShowCode")
            Param.P100 = Rst.Item("P100")
            ' The label is the localized value name, followed by the unit in square brackets when
            ' a UnitKey exists.
            If Param.ShowAbs <> "" Then
                Param.ShowAbsText = ResLang.GetString("Res86_Val_" & Param.ShowAbs)
                If Param.UnitKey <> "" Then Param.ShowAbsText &= " [" & ResLang.GetString("Res26_Unit_" & Param.UnitKey) & "]"
            End If
            If Param.ShowPercent <> "" Then
                Param.ShowPercentText = ResLang.GetString("Res86_Val_" & Param.ShowPercent)
                ' The percent label gets the percent unit only when the parameter also has a
                ' UnitKey.
                If Param.UnitKey <> "" Then Param.ShowPercentText &= " [" & ResLang.GetString("Res26_Unit_Proc") & "]"
            End If
            Param.Text = MySMA.MeasurGroups.Item(Rst.Item("MeasGroup")).Name
            QualityParams.Add(Rst.Item("Key"), Param)
        Loop
        Rst.Close() : DB.Close()
    End Sub

    ''' <summary>
    ''' Works only after the level-2 password check succeeds. For each part marked CheckedForFormat,
    ''' Bits is passed to VkljuciBit at position Key - 1. The resulting word is written once to the
    ''' Memory_Clear register of the device's Gama entry.
    ''' </summary>
    Public Sub EraseMemory()
        Dim Bits As Short = 0
        If CheckPassword(TypeOM, 2, "Memory") Then
            MDIForm1.Cursor = Cursors.WaitCursor
            For Each Part In Parts
                If Part.Value.CheckedForFormat Then VkljuciBit(Bits, Part.Key - 1, 1)
            Next
            MyComm.WriteReg(MySMA.DevGamas.Item(MySMA.Devices(TypeOM).Gama).Memory_Clear, DecodeSettMeas.CodeT1(Bits))
        End If
    End Sub

End Class

''' <summary>
''' Holds one Q_Params row as filled by LoadQualityDatabase, along with its localized labels and
''' measurement group name.
''' </summary>
Public Class objQualityParam
    Public Key, SettKey, Group, LimitKey, ReferenceKey1, ReferenceKey2, UnitKey, ChartKey, Text, ShowPercent, ShowPercentText, ShowAbs, ShowAbsText As String
    Public FromKey, ToKey As Short
    Public P100 As Single
    Public TableStyle, Statistics, SortIndex As Byte, BinaryPosition, MultiPhasePosition As Byte
    Public Flagging, Percent, Phase3, ShowCode, Bipolar As Boolean
End Class
