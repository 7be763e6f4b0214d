' Summarises one memory part stored in a database table. It reports how many readings the table
' holds and the first and last dates they cover. The constructor runs the counting and date
' queries once, dividing by the rows per timestamp for Quality parts. GetRecordsCount later reuses
' the same connection for date-range counts. Both routines close an already open connection and
' reopen it before querying.
Imports MiQen2.OleDb
Imports DbHelper

Public Class objReportPartInfo
    Public FirstDate As String
    Public LastDate As String
    Public RecordCount As Integer
    Private TableName As String
    Private DbConnection As OleDbConnection

    Sub New(ByVal MyTableName As String, ByVal PartType As Byte, ByVal MyDbConnection As OleDbConnection)
        TableName = MyTableName
        DbConnection = MyDbConnection
        If DbConnection.State = ConnectionState.Open Then
            DbConnection.Close()
        End If
        DbConnection.Open()
        Dim tmp1 As Date
        Dim dr As OleDbDataReader
        Dim Cmd As OleDbCommand
        Dim TablesPerReport As Short = 1
        ' Quality parts store several rows under one timestamp. The first group's row count is
        ' used as the divisor for all rows, so 300 rows with 3 per timestamp give 100 records.
        If PartType = eMemoryPartType.Quality Then
            Cmd = New OleDbCommand("SELECT COUNT(T_Stamp) As RecordsPerReport FROM " & TableName & " GROUP BY T_Stamp", DbConnection)
            dr = Cmd.ExecuteReader
            dr.Read()
            If dr.HasRows = True Then TablesPerReport = dr.Item("RecordsPerReport")
            dr.Close()
        End If
        'RecordCount 
        Cmd = New OleDbCommand("SELECT COUNT(T_Stamp) As RecordCount FROM " & TableName, DbConnection)
        dr = Cmd.ExecuteReader
        dr.Read()
        ' The Double quotient is rounded into the Integer field.
        RecordCount = dr.Item("RecordCount") / TablesPerReport
        dr.Close()
        ' Only the date part of the earliest and latest T_Stamp is kept, in string form. An empty
        ' table leaves both dates as "".
        If RecordCount > 0 Then
            'First Date
            Cmd = New OleDbCommand("SELECT T_Stamp As FirstDate FROM " & TableName & " ORDER BY T_Stamp ASC", DbConnection)
            dr = Cmd.ExecuteReader
            dr.Read()
            tmp1 = dr.Item("FirstDate")
            FirstDate = DateSerial(tmp1.Year, tmp1.Month, tmp1.Day)
            dr.Close()
            'Last Date
            Cmd = New OleDbCommand("SELECT T_Stamp As LastDate FROM " & TableName & " ORDER BY T_Stamp DESC", DbConnection)
            dr = Cmd.ExecuteReader
            dr.Read()
            tmp1 = dr.Item("LastDate")
            LastDate = DateSerial(tmp1.Year, tmp1.Month, tmp1.Day)
            dr.Close()
        Else
            FirstDate = ""
            LastDate = ""
        End If
    End Sub

    ''' <summary>
    ''' Counts rows in the half-open range from DateStart up to, but not including, DateEnd, and
    ''' closes the connection afterwards.
    ''' </summary>
    Function GetRecordsCount(ByVal DateStart As Date, ByVal DateEnd As Date) As Long
        Dim Cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim DateS As String
        Dim DateE As String

        If DbConnection.State = ConnectionState.Open Then
            DbConnection.Close()
        End If
        DbConnection.Open()
        DateS = Date2SQL(DateStart)
        DateE = Date2SQL(DateEnd)
        Cmd = New OleDbCommand("SELECT COUNT(T_Stamp) As RecordCount FROM " & TableName & _
                                                " WHERE T_Stamp >= " & DateS & " AND T_Stamp < " & DateE, DbConnection)
        dr = Cmd.ExecuteReader
        dr.Read()
        GetRecordsCount = dr.Item("RecordCount")
        dr.Close()
        DbConnection.Close()
    End Function

    Overrides Function ToString() As String
        Return ResLang.GetString("Res33_Memory_Records") & ": " & Fmt(RecordCount, 0)
    End Function

    ''' <summary>
    ''' Returns "" when there are no records, a single date when the first and last dates match, and
    ''' otherwise "first to last" using the localised "to".
    ''' </summary>
    Function ToStringDates()
        If FirstDate = "" Then
            Return ""
        ElseIf FirstDate = LastDate Then
            Return FirstDate
        Else
            Return FirstDate & " " & ResLang.GetString("Res01_00_To") & " " & LastDate
        End If
    End Function
End Class
