''' <summary>
''' Holds details of the setting being worked on. SoftVer_Int turns the stored version text into a
''' number when the device family, looked up through DeviceTypeOM, uses the SoftVer format.
''' </summary>
Public Class objSettingInfo
    Public DeviceTypeOM As String
    Public FileName As String
    Public SerNo As String
    Public PasswordLevel As Byte
    Public ActiveComPort As String
    Public SourceIsMeter As Boolean
    Private objSoftVer_Str As String
#Region "Propertys"
    Public Property SoftVer_Str As String
        Get
            Return objSoftVer_Str
        End Get
        Set(ByVal value As String)
            objSoftVer_Str = value
        End Set
    End Property

    Public ReadOnly Property SoftVer_Int As Integer
        Get
            Dim Ver As Integer
            Select Case MySMA.DevGamas(MySMA.Devices(DeviceTypeOM).Gama).VerS_Dec
                Case "SoftVer"
                    ' Dots are dropped, so "1.23" gives 123. Text with no number gives 0, which
                    ' becomes 9999, and "5.2" gives 52, which is raised to 1052. The other listed
                    ' formats give -1.
                    Ver = Val(objSoftVer_Str.Replace(".", ""))
                    If Ver = 0 Then Ver = 9999
                    If Ver < 100 Then Ver += 1000
                    Return Ver
                Case "StrX4"
                    Return -1
                Case "StrC2"
                    Return -1
                Case "StrC100"
                    Return -1
            End Select
        End Get
    End Property
#End Region

End Class
