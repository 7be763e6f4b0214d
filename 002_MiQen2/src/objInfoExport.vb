''' <summary>
''' Holds export choices: date range, file name, file type and time zone.
''' </summary>
Public Class objInfoExport
    Public StartDate, EndDate As Date, FileName As String, FileType As Byte
    Public TimeZone As TimeZoneInfo
End Class
