Option Explicit On

''' <summary>
''' Records which register ranges each read covers and how long each parameter is, so a read window
''' can avoid splitting one.
''' </summary>
Public Class objReadNiz
    Public Items As New Dictionary(Of String, objMinMax)
    Public RegLenght As New Dictionary(Of String, String)
    Public MaxRegRead As Byte
    Private ChechSplits As Boolean

    Public Sub New(ByVal newChechSplits As Boolean)
        ChechSplits = newChechSplits
    End Sub

    ''' <summary>
    ''' Len of zero or less counts as one register. For example, Start 100 and Len 4 give Max 103.
    ''' An existing ReadIndex is overwritten, not merged.
    ''' </summary>
    Public Sub AddRegister(ByVal Start As Int32, ByVal Len As Int16, ByVal ReadIndex As String)
        'Nema potrebe dodavati vrednosti -nece doci do prepoklapanja 
        '------------------------------
        If Start = 0 Or ReadIndex = 0 Then Exit Sub
        Dim newLenght As Int32 = 0
        If Len > 0 Then newLenght = Start + Len - 1 Else newLenght = Start
        '------------------------------
        If Items.ContainsKey(ReadIndex) Then
            Items(ReadIndex).Min = Start
            Items(ReadIndex).Max = newLenght
        Else
            Items.Add(ReadIndex, New objMinMax(Start, newLenght))
        End If
        '------------------------------ 
        If RegLenght.ContainsKey(Start) Then RegLenght.Remove(Start)
        RegLenght.Add(Start, CStr(Len))
    End Sub

    ''' <summary>
    ''' For example, Start 100 and MaxRegRead 10 end at 109. If a multi-register parameter starts at
    ''' 109, 9 is returned so the read does not cut it.
    ''' </summary>
    Public Function GetLenght(ByVal Key As String, ByVal Start As Int32) As Byte
        'Ova funkcija treba odlucuje da l se citaju SVI registri ili se uzima u obzir i duzin Sett.nReg
        '--------------------
        If Not ChechSplits Then Return MaxRegRead

        'Provera uzima u obzir i prelomljene MIQ prametre
        '--------------------
        Dim newEndPoint As Int32 = Start + MaxRegRead - 1
        '--------------------
        If RegLenght.ContainsKey(newEndPoint) AndAlso RegLenght(newEndPoint) > 1 Then
            Return MaxRegRead - 1
        Else
            Return MaxRegRead
        End If

    End Function

End Class
