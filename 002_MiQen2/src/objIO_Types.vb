Imports System.Collections.Generic

Public Class objIO_Types
    Public Items As New Dictionary(Of String, ComboItem)()

    Public Sub AddItem(ByVal ModulNo As String, ByVal Modul As ComboItem)
        ' An existing entry is updated in place rather than replaced, so any other holder of that
        ' ComboItem sees the new Key and Text.
        If Items.ContainsKey(ModulNo) Then
            Items(ModulNo).Key = Modul.Key
            Items(ModulNo).Text = Modul.Text
        Else
            Items.Add(ModulNo, Modul)
        End If
    End Sub

    Public Function ContainsKey(ByVal Key As String) As Boolean
        Dim Kvp As KeyValuePair(Of String, ComboItem)

        For Each Kvp In Items
            ' Key is matched against each item's Text; the dictionary keys are not compared.
            If Kvp.Value.Text = Key Then Return True
        Next
        Return False
    End Function

    Public Function ContainsEthernet(ByVal Key As String) As Boolean
        Dim Kvp As KeyValuePair(Of String, ComboItem)

        For Each Kvp In Items
            ' The slot key must match, and the item's Key must be 5 or 6.
            If Kvp.Key = Key AndAlso (Kvp.Value.Key = 5 Or Kvp.Value.Key = 6) Then Return True
        Next
        Return False
    End Function

    Public Function ContainsRelayOutput() As Boolean
        Dim Kvp As KeyValuePair(Of String, ComboItem)

        For Each Kvp In Items
            If Kvp.Value.Text = "RelayOutput" Or Kvp.Value.Text = "PulseOutput" Then Return True
        Next
        Return False
    End Function

    Public Function DigitalInputBits() As String
        ' Bits starts at 1, and a DigitalInput in slot "3" adds 2^3 = 8. A DigitalInput_8 in slot
        ' A adds 8160 (bits 5 to 12), and in slot B it adds 2088960 (bits 13 to 20).
        Dim Bits As Integer = 1
        Dim Kvp As KeyValuePair(Of String, ComboItem)

        For Each Kvp In Items
            If Kvp.Value.Text = "DigitalInput" Then Bits += 2 ^ Kvp.Key
            If Kvp.Value.Text = "DigitalInput_8" Then
                If Kvp.Key = "A" Then Bits += 8160
                If Kvp.Key = "B" Then Bits += 2088960
            End If
        Next
        Return CodeHex(Bits, 6, "Int")
    End Function
End Class
