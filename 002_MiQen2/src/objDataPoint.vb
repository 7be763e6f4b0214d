''' <summary>
''' Holds one shown measurement value with its unit, code and label, and an empty or Nothing Value
''' is stored as "0".
''' </summary>
Public Class objDataPoint
    Public Unit, ValueNoPrefix As String, ParamCode As Short, Label, ValueHex As String
    Private objValue As String
    Property Value As String
        Get
            Return objValue
        End Get
        Set(value As String)
            objValue = value
            If objValue = "" Then objValue = 0
        End Set
    End Property
End Class
