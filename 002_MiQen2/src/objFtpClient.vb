' Wraps FtpWebRequest to list, download and delete files on one host with stored credentials,
' reporting results through events and Boolean returns. Each public operation builds a fresh
' request through GetRequest, with the host prepended to the given path and no separator added.
' Listing and deletion read the reply as text through GetStringResponse. ScanDirectory raises
' NewFileFound for each matching file, while DownloadFile raises ProgressChanged per chunk and
' FileDownloadCompleted on success. Caught failures raise ActionCompleted with a status code.
' CancelFlag is shared between CancelDownload and the download loop, which clears the flag when it
' acts on it.
Imports System.IO
Imports System.Net

Public Class objFtpClient
    Public Hostname As String
    Public Password As String
    Public Username As String
    ''' <summary>
    ''' Set by CancelDownload and polled by the DownloadFile loop after each chunk; the loop resets
    ''' it when it cancels.
    ''' </summary>
    Public CancelFlag As Boolean = False

    Public Event NewFileFound(ByVal FileInfo As objFtpFileInfo, ByVal FolderKey As String)
    Public Event ProgressChanged(ByVal BytesBuffer As Integer, ByVal BytesFile As Long)
    Public Event ActionCompleted(ByVal Status As String, ByVal ex As Exception)
    Public Event FileDownloadCompleted()

    Public Sub New(ByVal myHostname As String, ByVal myUsername As String, ByVal myPassword As String)
        Username = myUsername
        Password = myPassword
        Hostname = myHostname
    End Sub

    ''' <summary>
    ''' Raises NewFileFound, tagged with FolderKey, for each plain file with extension pqd, dat or
    ''' cfg. On any failure it raises ActionCompleted("ErrorScan") and returns False.
    ''' </summary>
    Public Function ScanDirectory(ByVal Folder As String, ByVal FolderKey As String, ByVal KeepAlive As Boolean) As Boolean
        Dim Listing As String
        Dim Ftp As FtpWebRequest
        Dim Line As String
        Dim FoundFile As objFtpFileInfo
        Try
            Ftp = GetRequest(Hostname & Folder, KeepAlive)
            Ftp.Method = "LIST"
            Listing = GetStringResponse(Ftp)
            ' CRLF becomes CR, trailing CRs are dropped, and then stray LFs are removed before
            ' splitting on CR. CRLF- or CR-terminated listings therefore yield one entry per line,
            ' and empty lines are skipped below.
            Listing = Listing.Replace(vbCrLf, vbCr).TrimEnd(Chr(13))
            For Each Line In Listing.Replace(vbLf, "").Split(Chr(13))
                If Line <> "" Then
                    ' objFtpFileInfo parses the raw listing line; directories and other entry
                    ' types are ignored.
                    FoundFile = New objFtpFileInfo(Line, Folder)
                    If FoundFile.FileType = objFtpFileInfo.DirectoryEntryTypes.File Then
                        Select Case FoundFile.Extension
                            Case "pqd", "dat", "cfg"
                                RaiseEvent NewFileFound(FoundFile, FolderKey)
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            RaiseEvent ActionCompleted("ErrorScan", ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Streams the remote file to disk in 2048-byte chunks and creates the local folder if needed.
    ''' On cancel or error, the partial local file is deleted, ActionCompleted is raised and False
    ''' is returned.
    ''' </summary>
    Public Function DownloadFile(ByVal SourceFilename As String, ByVal LocalFilename As String, ByVal KeepAlive As Boolean) As Boolean
        Dim BytesTotal As Long
        Dim LocalFolder As String = Path.GetDirectoryName(LocalFilename)
        If Not Directory.Exists(LocalFolder) Then
            Directory.CreateDirectory(LocalFolder)
        End If
        Dim LocalFile As New FileInfo(LocalFilename)
        ' Create makes or truncates the local file before the transfer starts, so any earlier
        ' content there is gone even if the download then fails.
        Dim OutStream As FileStream = LocalFile.Create()
        Dim Ftp As FtpWebRequest = GetRequest(Hostname & SourceFilename, KeepAlive)
        BytesTotal = 0
        Ftp.Method = "RETR"
        Ftp.UseBinary = True

        Dim Buffer() As Byte
        Dim BytesRead As Integer
        Dim Response As FtpWebResponse = Nothing
        Dim ResponseStream As Stream = Nothing
        Try
            Response = CType(Ftp.GetResponse(), FtpWebResponse)
            ResponseStream = Response.GetResponseStream()
            Buffer = New Byte(2047) {}
            BytesRead = 0
            Do
                ' Read returns 0 at end of stream; that last pass writes nothing and raises
                ' ProgressChanged with 0. For example, reads of 2048, 2048, 904 and 0 give running
                ' totals of 2048, 4096, 5000 and 5000.
                BytesRead = ResponseStream.Read(Buffer, 0, Buffer.Length)
                OutStream.Write(Buffer, 0, BytesRead)
                BytesTotal += BytesRead
                RaiseEvent ProgressChanged(BytesRead, BytesTotal)
                ' Cancellation is noticed only between chunks, so one more chunk may be written
                ' after CancelDownload is called.
                If CancelFlag Then
                    CancelFlag = False
                    OutStream.Close()
                    ResponseStream.Close()
                    Response.Close()
                    LocalFile.Delete()
                    RaiseEvent ActionCompleted("Cancel", Nothing)
                    Return False
                End If
            Loop Until BytesRead = 0
            ResponseStream.Close()
            OutStream.Flush()
            OutStream.Close()
            ResponseStream.Close()
            Response.Close()
        Catch ex As Exception
            OutStream.Close()
            If ResponseStream IsNot Nothing Then ResponseStream.Close()
            If Response IsNot Nothing Then Response.Close()
            LocalFile.Delete()
            RaiseEvent ActionCompleted("ErrorDownload", ex)
            Return False
        End Try
        RaiseEvent FileDownloadCompleted()
        Return True
    End Function

    ''' <summary>
    ''' Only sets the flag; a running DownloadFile loop acts on it after its current chunk.
    ''' </summary>
    Public Sub CancelDownload()
        CancelFlag = True
    End Sub

    ''' <summary>
    ''' Sends DELE for the path and returns True once the server reply has been read. Failures
    ''' raised while getting the reply trigger ActionCompleted("ErrorDelete") and a False return.
    ''' </summary>
    Public Function DeleteFile(ByVal FileName As String, ByVal KeepAlive As Boolean) As Boolean
        Dim Result As Boolean
        Dim Ftp As FtpWebRequest = GetRequest(Hostname & FileName, KeepAlive)
        Ftp.Method = "DELE"
        Try
            Dim Answer As String = GetStringResponse(Ftp)
            Result = True
        Catch ex As Exception
            RaiseEvent ActionCompleted("ErrorDelete", ex)
            Result = False
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' The URI must use the ftp scheme, otherwise the cast to FtpWebRequest fails.
    ''' </summary>
    Private Function GetRequest(ByVal URI As String, ByVal KeepAlive As Boolean) As FtpWebRequest
        Dim Request As FtpWebRequest = CType(WebRequest.Create(URI), FtpWebRequest)
        Request.Credentials = New NetworkCredential(Username, Password)
        Request.KeepAlive = KeepAlive
        Return Request
    End Function

    ''' <summary>
    ''' Reads the whole reply as text; the Using blocks dispose the response, stream and reader even
    ''' when an exception passes through to the caller.
    ''' </summary>
    Private Function GetStringResponse(ByVal Ftp As FtpWebRequest) As String
        Dim Result As String = ""
        Using Response As FtpWebResponse = CType(Ftp.GetResponse(), FtpWebResponse)
            Dim Size As Long = Response.ContentLength
            Using Data As Stream = Response.GetResponseStream()
                Using Reader As New StreamReader(Data)
                    Result = Reader.ReadToEnd()
                    Reader.Close()
                End Using
                Data.Close()
            End Using
            Response.Close()
        End Using
        Return Result
    End Function
End Class
