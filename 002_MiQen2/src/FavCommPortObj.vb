' Pairs a device description with a CommPortObj, and its text form is the description, a space,
' then the connection's ToString.
Imports MiQen2.Komunikacija

Public Class FavCommPortObj

    ''' <summary>
    ''' Public field rather than a property; ToString expects it to be set.
    ''' </summary>
    Public CommPort As CommPortObj
    Private objDeviceDescription As String

    Public Property DeviceDescription As String
        Get
            Return Me.objDeviceDescription
        End Get
        Set(ByVal objDeviceDescription As String)
            Me.objDeviceDescription = objDeviceDescription
        End Set
    End Property

    '--------------------------
    '--- ToString ---
    '--------------------------
    Public Overrides Function ToString() As String
        Return DeviceDescription & " " & CommPort.ToString
    End Function

End Class
