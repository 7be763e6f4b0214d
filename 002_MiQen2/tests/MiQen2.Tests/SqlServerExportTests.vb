Imports System.Data.SqlClient

''' <summary>
''' File › Export to the SQL Server database (the stand-in in stubs/sqlserver): recorder and
''' alarm parts land in the result and alarm tables, and a second export merges into them.
''' </summary>
Public Class SqlServerExportTests

    Private Shared Function Count(ByVal Db As SqlConnection, ByVal Table As String) As Integer
        Return CInt(New SqlCommand("SELECT COUNT(*) FROM " & Table, Db).ExecuteScalar())
    End Function

    <Fact>
    Public Sub RecorderAndAlarmPartsLandInTheDatabaseOnce()
        LoadOnce()
        Dim Port As Integer = FreePort()
        Dim DbFile As String = DataFileTests.TempFile("NortaVio.sqlite3")
        IO.File.Delete(DbFile)
        Dim Server As Process = StartStandIn("stubs/sqlserver/tds_server.py --port " & Port & " --db " & DbFile, Port)
        Try
            With MyOptions.NortaVio
                .DataSource = "127.0.0.1," & Port : .UserID = "sa" : .Password = "pw" : .InitialCatalog = "NortaVio"
            End With
            Using Db As New SqlConnection("Data Source=127.0.0.1," & Port & ";User ID=sa;Password=pw;Initial Catalog=NortaVio")
                Db.Open()
                Call New SqlCommand("INSERT INTO DeviceTypes (DeviceTypeIdentifier, DeviceTypeDescription, IsDefault) VALUES ('MX350', 'MX350', 0);" &
                                    "INSERT INTO Devices (Name, Identification, Type, SerialNo, DataUploadAllowed) VALUES ('00012345', '00012345', scope_identity(), '00012345', 1);" &
                                    "INSERT INTO LocationDevices (LocationId, DeviceId) VALUES (1, scope_identity())", Db).ExecuteNonQuery()

                Assert.True(Datoteka.OpenDataFile(MakeDd2(DataFileTests.TempFile("Sql.dd2"))))
                Dim Counts As New List(Of Integer)
                For Each Round In {1, 2}
                    For Each Part In MyAnalyzes.Parts
                        Part.Value.CheckedForExport = Part.Key = "1" Or Part.Key = "5"
                    Next
                    With MyAnalyzes.InfoExport
                        .FileType = FileType.NortaVio : .StartDate = #3/1/2024# : .EndDate = #3/4/2024# : .TimeZone = TimeZoneInfo.Utc
                    End With
                    Assert.EndsWith("successfully.", AnswerMessageBox(Sub() Datoteka.ExportAnalyzes()))
                    Counts.AddRange({Count(Db, "Results"), Count(Db, "Alarms")})
                Next
                Assert.True(Counts(0) > 0 And Counts(1) > 0)
                Assert.Equal(Counts(0), Counts(2))
                Assert.Equal(Counts(1), Counts(3))
            End Using
        Finally
            Server.Kill()
        End Try
    End Sub
End Class
