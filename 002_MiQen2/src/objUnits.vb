Imports System.Collections.Generic

Public Class objUnits
    Public Items As New Dictionary(Of String, ComboItem)()

    Public Sub AddItem(ByVal Key As String, ByVal Unit As ComboItem)
        ' Removing the old entry first lets a repeated key take the new ComboItem instead of
        ' throwing.
        If Items.ContainsKey(Key) Then Items.Remove(Key)
        Items.Add(Key, Unit)
    End Sub

    Private Function ContainsKey(ByVal Key As String) As Boolean
        Dim Kvp As KeyValuePair(Of String, ComboItem)

        For Each Kvp In Items
            If Kvp.Key = Key Then Return True
        Next
        Return False
    End Function

#Region "Pretvorba enot"
    Public Function ConvertUnitNoToVer1(ByVal Unit As ComboItem) As Byte
        ' Pulse text is checked before the key, so it wins whatever Unit.Key is. Keys 1, 2 and 3
        ' map to 0, 2 and 1, and anything else maps to 0.
        If Unit.Text = ResLang.GetString("Res36_Energy_PulseShort") Then Return 3
        Select Case Unit.Key
            Case 1 : Return 0
            Case 2 : Return 2
            Case 3 : Return 1
        End Select
        Return 0
    End Function

    Public Function ConvertImpExpNoFromVer1(ByVal Unit As ComboItem)
        ' Like "#*" matches text that starts with a digit. The first character is dropped and 2 is
        ' added, so "15" returns 7.
        If Unit.Text Like "#*" Then Return CDbl(Right(Unit.Text, Unit.Text.Length - 1)) + 2
        Select Case Unit.Text
            Case ResLang.GetString("Res36_Energy_Unit_Exp") : Return 0
            Case ResLang.GetString("Res36_Energy_Unit_Imp") : Return 1
            Case Else : Return 2
        End Select
    End Function
#End Region

End Class
