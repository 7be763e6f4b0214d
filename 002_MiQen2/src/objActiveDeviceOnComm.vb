''' <summary>
''' Reads the description and location text from the device now on the communication link, taking
''' register addresses and lengths from the device-table entry for this object's Type. A zero
''' register skips that read, and a failed read is silently dropped. Off_Stop still runs afterwards.
''' Null characters and padding are removed and the text goes through Unicode2CodePage. An empty
''' description falls back to Type.
''' </summary>
Public Class objActiveDeviceOnComm
    Public CommPort As CommPortObj
    Public Type As String
    Public SerNo As String
    Public Description As String
    Public Location As String
    Public Sub ReadDescLoc()
        Description = ""
        Location = ""
        Try
            MyComm.On_Start()

            If MySMA.DevGamas(MySMA.Devices(Type).Gama).Desc_Reg > 0 Then
                Description = Trim(MyComm.ReadBlock(MySMA.DevGamas(MySMA.Devices(Type).Gama).Desc_Reg, MySMA.DevGamas(MySMA.Devices(Type).Gama).Desc_Len))
            End If
            If MySMA.DevGamas(MySMA.Devices(Type).Gama).Loc_Reg > 0 Then
                Location = Trim(MyComm.ReadBlock(MySMA.DevGamas(MySMA.Devices(Type).Gama).Loc_Reg, MySMA.DevGamas(MySMA.Devices(Type).Gama).Loc_Len))
            End If
            MyComm.Off_Stop()
        Catch
        End Try

        MyComm.Off_Stop()

        Description = Unicode2CodePage(Trim(Description.Replace(Chr(0), "")))
        Location = Unicode2CodePage(Trim(Location.Replace(Chr(0), "")))

        If Description = "" Then Description = Type


    End Sub
End Class
