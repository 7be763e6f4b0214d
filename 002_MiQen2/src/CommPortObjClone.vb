''' <summary>
''' Copies a CommPortObj into a new instance through the public setters, so each value passes the
''' type rules again.
''' </summary>
Public Class CommPortobjClone
    Inherits CommPortObj

    Public Function Clone(ByVal PortObj As CommPortObj) As CommPortobjClone

        Dim clonedPortObj As New CommPortobjClone()

        ' Type goes first because every later setter reads it.
        clonedPortObj.Type = PortObj.Type
        clonedPortObj.Port = PortObj.Port
        clonedPortObj.Speed = PortObj.Speed
        clonedPortObj.Parity = PortObj.Parity
        clonedPortObj.DataBit = PortObj.DataBit
        clonedPortObj.StopBit = PortObj.StopBit
        clonedPortObj.LPR_Device = PortObj.LPR_Device
        clonedPortObj.IP_Protocol = PortObj.IP_Protocol
        clonedPortObj.IP_Address = PortObj.IP_Address
        clonedPortObj.IP_Port = PortObj.IP_Port
        clonedPortObj.IP_Delay = PortObj.IP_Delay
        clonedPortObj.DeviceAddress = PortObj.DeviceAddress

        ' Returns a memberwise copy of the rebuilt object rather than the object itself.
        Return clonedPortObj.MemberwiseClone

    End Function

End Class
