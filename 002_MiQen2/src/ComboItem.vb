''' <summary>
''' Pairs a key object with display text, which ToString returns for list display.
''' </summary>
Public Class ComboItem
    Public Key As Object
    Public Text As String

    Public Sub New(ByVal newKey As Object, ByVal newText As String)
        Key = newKey
        Text = newText
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
