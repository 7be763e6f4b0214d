Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' One entry of an FTP LIST reply (Unix style: "-rw-r--r-- 1 owner group 1234 Jan 05 12:30 name",
''' the date with a time in the current year or with a year otherwise). TriggerDateTime is the time
''' the instrument writes into the file name (yyyyMMdd_HHmmss), else the file's date.
''' </summary>
Public Class objFtpFileInfo
    Public Enum DirectoryEntryTypes
        File
        Directory
        Link
    End Enum

    Public FileName As String
    Public FullName As String
    Public Extension As String
    Public Size As Long
    Public FileDateTime As DateTime
    Public TriggerDateTime As DateTime
    Public FileType As DirectoryEntryTypes

    Private Shared ReadOnly UnixLine As New Regex("^(?<type>[\-dl])\S{9}\S*\s+\d+\s+\S+\s+\S+\s+(?<size>\d+)\s+(?<month>\w{3})\s+(?<day>\d{1,2})\s+(?<timeyear>\d{1,2}:\d{2}|\d{4})\s+(?<name>.+)$")
    Private Shared ReadOnly NameStamp As New Regex("(\d{8})_?(\d{6})")

    Public Sub New(ByVal ListLine As String, ByVal Folder As String)
        Dim m As Match = UnixLine.Match(ListLine)
        If Not m.Success Then Throw New FormatException(ListLine)
        Select Case m.Groups("type").Value
            Case "d" : FileType = DirectoryEntryTypes.Directory
            Case "l" : FileType = DirectoryEntryTypes.Link
            Case Else : FileType = DirectoryEntryTypes.File
        End Select
        FileName = m.Groups("name").Value
        ' A link reads "name -> target".
        If FileType = DirectoryEntryTypes.Link AndAlso FileName.Contains(" -> ") Then FileName = FileName.Substring(0, FileName.IndexOf(" -> "))
        ' Folder is the device database's folder with "/" (e.g. "/Records/01"), so FullName is the
        ' path the client appends to the host.
        FullName = Folder.TrimEnd("/"c) & "/" & FileName
        Extension = IO.Path.GetExtension(FileName).TrimStart("."c).ToLower()
        Size = CLng(m.Groups("size").Value)

        Dim TimeYear As String = m.Groups("timeyear").Value
        Dim DateText As String = m.Groups("month").Value & " " & m.Groups("day").Value.PadLeft(2, "0"c)
        If TimeYear.Contains(":") Then
            ' With a time the year is left out: the entry is from the last twelve months.
            FileDateTime = DateTime.ParseExact(Now.Year & " " & DateText & " " & TimeYear.PadLeft(5, "0"c), "yyyy MMM dd HH:mm", CultureInfo.InvariantCulture)
            If FileDateTime > Now.AddDays(1) Then FileDateTime = FileDateTime.AddYears(-1)
        Else
            FileDateTime = DateTime.ParseExact(TimeYear & " " & DateText, "yyyy MMM dd", CultureInfo.InvariantCulture)
        End If
        ' The instrument names a record after its trigger; a file written later keeps that time.
        Dim Stamp As Match = NameStamp.Match(FileName)
        If Not (Stamp.Success AndAlso DateTime.TryParseExact(Stamp.Groups(1).Value & Stamp.Groups(2).Value, "yyyyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, TriggerDateTime)) Then TriggerDateTime = FileDateTime
    End Sub
End Class
