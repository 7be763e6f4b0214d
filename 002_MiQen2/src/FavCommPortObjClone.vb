''' <summary>
''' Copies a FavCommPortObj, rebuilding its CommPort through CommPortobjClone so the copy gets its
''' own connection object, then returns a memberwise copy.
''' </summary>
Public Class FavCommPortObjClone
    Inherits FavCommPortObj

    Public Function Clone(ByVal FavPortObj As FavCommPortObj) As FavCommPortObjClone

        Dim clonedFavPortObj As New FavCommPortObjClone()
        Dim clonedCommPort As New CommPortobjClone()

        clonedFavPortObj.DeviceDescription = FavPortObj.DeviceDescription
        clonedFavPortObj.CommPort = clonedCommPort.Clone(FavPortObj.CommPort)

        Return clonedFavPortObj.MemberwiseClone

    End Function

End Class
