''' <summary>
''' Orders FTP files by name in descending order by negating String.Compare's result.
''' </summary>
Public Class FileNameComparer
    Inherits Comparer(Of objFtpFile)

    Public Overrides Function Compare(ByVal x As objFtpFile, ByVal y As objFtpFile) As Integer
        Return -1 * String.Compare(x.Name, y.Name)
    End Function
End Class
