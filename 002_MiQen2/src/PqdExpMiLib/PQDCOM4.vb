Namespace Global.PqdExpMiLib
    ''' <summary>
    ''' The physical (file) interface of the PQDIF writer: objPqdif makes the container with [New],
    ''' names the file with FlatFileName, writes it with WriteNew and ends with Close.
    ''' </summary>
    Public Interface PQDCOM4
        Function [New]() As Integer
        Property FlatFileName() As String
        Function WriteNew() As Integer
        Function Close() As Integer
    End Interface
End Namespace
