''' <summary>
''' Holds a foreground colour, a background colour and a display text, all set together by the
''' constructor.
''' </summary>
Public Class objColor
    Public ForeColor As Color
    Public BackColor As Color
    Public Text As String
    Public Sub New(ByVal newForeColor As Color, ByVal newBackColor As Color, ByVal newText As String)
        ForeColor = newForeColor
        BackColor = newBackColor
        Text = newText
    End Sub
End Class
