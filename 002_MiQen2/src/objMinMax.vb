''' <summary>
''' Tracks an integer range that only widens, with a label. The Min setter only lowers the minimum
''' and the Max setter only raises the maximum. Len counts the values inclusively, so 3 to 7 gives
''' 5.
''' </summary>
Public Class objMinMax
    Public Text As String
    Private objMin As Integer
    Public Property Min As Integer
        Get
            Return objMin
        End Get
        Set(value As Integer)
            If value < objMin Then objMin = value
        End Set
    End Property

    Private objMax As Integer
    Public Property Max As Integer
        Get
            Return objMax
        End Get
        Set(value As Integer)
            If value > objMax Then objMax = value
        End Set
    End Property

    ReadOnly Property Len As Short
        Get
            Return Max - Min + 1
        End Get
    End Property

    Public Sub New(ByVal newMin As Integer, ByVal newMax As Integer)
        objMin = newMin
        objMax = newMax
    End Sub
End Class
