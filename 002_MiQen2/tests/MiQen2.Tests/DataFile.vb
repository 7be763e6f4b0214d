Imports MiQen2.OleDb

''' <summary>
''' Test helper: an MX350 .dd2 data file made through the program's own code (BazaDevices.CreateDatabase,
''' the memory settings of the device database, clsMemoryPart's tables), its rows inserted with
''' parameters. Recorder A: U1..U3 and f every hour, 1-4 March 2024 (96 rows); alarms in February
''' and March; one quality report of the week from 1 March with an anomaly of each parameter.
''' </summary>
Module DataFile
    Public ReadOnly FirstRecord As Date = #3/1/2024#

    Public Function MakeDd2(ByVal FileName As String) As String
        LoadOnce()
        Dim Memory As New clsMemory With {.TypeOM = "MX350", .MemoryType = 2, .DateFunctions = New objDateFunctions(2, 2024)}
        Assert.True(CreateDatabase("MX350", FileName, True, True, #3/8/2024 12:00:00 PM#))
        Dim Db As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
        Db.Open()
        ' The settings a memory reading stores (Sett_MX rows with Memo), as register hex.
        For Each Sett As String In ("I_SerNo=3030303132333435 I_SoftVer=0069 I_HardVer=0064 C_Connect=0005 C_V_Prim=00E6 C_V_Sec=00E6 " &
                                    "C_A_Prim=0005 C_A_Sec=0005 C_V_Range=2710 C_A_Range=2710 I_V_Calib=00E6 I_A_Calib=0005 A_Flag=0003 " &
                                    "A_Alarm1=000100401F40 A_Alarm2=000800401388 M_Count_A=0004 M_Time_A=003C M_Rec_A1=00010004 " &
                                    "M_Rec_A2=00020004 M_Rec_A3=00030004 M_Rec_A4=00080004 M_Count_B=0000 M_Time_B=0000 M_Memory=0100 " &
                                    "I_Blocks=0010 M_Div=00320014000000000014 Q_Standard=0001 Q_Period=0001 Q_Frequency=0000 " &
                                    "Q_Voltage=00E6 Q_Connect=0000 Q_System=0000 Q_Frek_Kak1=26AC0002 Q_Volt_Kak1=251C0002").Split(" "c)
            Insert(Db, "Setting", Sett.Split("="c))
        Next
        Insert(Db, "Setting", "S_Desc5", String.Concat("Feeder 3".PadRight(40).Select(Function(c) Hex(AscW(c)))))
        Insert(Db, "Setting", "S_Desc1", String.Concat("Test bench".PadRight(40).Select(Function(c) Hex(AscW(c)))))
        Memory.MemorySett.ReadSettingsFromDatabase(Db, "MX350", "Memory", "1.05")

        Dim Parts As New Dictionary(Of String, clsMemoryPart)
        For Each Part As String In {"1", "5", "6", "8"}
            Parts(Part) = New clsMemoryPart(Memory, Part, "1234".Substring(Parts.Count, 1), 0, 0, 0, 360, 0, 0, "0", "0", False)
            Parts(Part).GetRecordedParameters()
            Parts(Part).CreateDatabaseTable(Db)
        Next
        For i As Integer = 0 To 95
            Insert(Db, "RecordsA", FirstRecord.AddHours(i), 230.0 + i / 10, 231.0, 229.5, 50.0 - i / 1000)
        Next
        ' Alarm 1 on and off in February, alarm 2 on and a supply interruption in March.
        Insert(Db, "Alarms", #2/10/2024 8:00:00 AM#, 1.0, False)
        Insert(Db, "Alarms", #2/10/2024 9:00:00 AM#, 0.0, False)
        Insert(Db, "Alarms", #3/2/2024 10:00:00 AM#, 2.0, False)
        Insert(Db, "Alarms", #3/3/2024 6:00:00 AM#, 0.0, True)
        ' Report rows: T_Stamp (end), Start, Duration, Parameter, Phase, Period, Year, Status.
        Insert(Db, "Q_Report", #3/8/2024#, FirstRecord, 1008, CByte(71), CByte(0), 100.0F, 99.9F, CByte(1))
        For Phase As Byte = 1 To 3
            Insert(Db, "Q_Report", #3/8/2024#, FirstRecord, 1008, CByte(75), Phase, 98.5F + Phase, 97.0F, CByte(1))
        Next
        ' Anomaly rows: T_Stamp, StartMili, End, EndMili, Code, Phase, Value1 (%), Value2, Flag.
        Insert(Db, "Q_Data", #3/2/2024 10:00:00 AM#, 0, #3/2/2024 10:00:20 AM#, 0, CByte(71), CByte(1), 1.2F, 0.6F, False)
        Insert(Db, "Q_Data", #3/3/2024 6:00:00 AM#, 0, #3/3/2024 6:05:00 AM#, 0, CByte(75), CByte(2), -11.0F, -25.3F, False)
        Db.Close()
        Return FileName
    End Function

    ''' <summary>One row of values in column order, bound as parameters.</summary>
    Private Sub Insert(ByVal Db As OleDbConnection, ByVal Table As String, ParamArray Values() As Object)
        Dim Cmd As New OleDbCommand("INSERT INTO [" & Table & "] VALUES (" & String.Join(",", Enumerable.Repeat("?", Values.Length)) & ")", Db)
        For Each Value In Values
            Cmd.Parameters.AddWithValue("@V", Value)
        Next
        Cmd.ExecuteNonQuery()
    End Sub
End Module
