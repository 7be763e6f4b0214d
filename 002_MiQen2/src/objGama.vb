''' <summary>
''' Plain record of register addresses, lengths and decode tags for type, serial number and version,
''' with password, memory, communication and feature settings and no behaviour of its own.
''' </summary>
Public Class objGama
    Public Gama As String
    Public Type_Dec As String
    Public SerN_Dec As String
    Public VerS_Dec As String

    Public InterType As String

    Public Info_Mode As Integer

    Public Type_Len As Integer
    Public SerN_Reg As Integer
    Public SerN_Len As Integer
    Public VerS_Reg As Integer
    Public VerS_Len As Integer

    Public Pass_Type As Integer 'Integer, NumericUpDown
    Public Pass_Write As Integer
    Public Pass_Read As Integer
    Public Pass_ReadNiz As Integer

    Public Memory_Clear As Integer

    Public Comm_Type As Byte
    Public Comm_Len As Byte
    Public Comm_Max As Byte

    Public Desc_Len As Byte
    Public Loc_Len As Byte
    Public Active_Port As Integer

    ''' <summary>
    ''' Three registers, indices 0 to 2.
    ''' </summary>
    Public Comm_Reg(2) As Integer
    Public Desc_Reg As Integer
    Public Loc_Reg As Integer

    Public MaxRegRead As Short

    Public Beep As Boolean
    Public SuperCap As Boolean
    Public AnalogueInputType As Byte
End Class
