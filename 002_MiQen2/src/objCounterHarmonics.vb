''' <summary>
''' Adds up seconds for each harmonic order and phase, then reports each total as a percentage of
''' one week, formatted to two decimals.
''' </summary>
Public Class objCounterHarmonics
    Dim TotalSeconds(25, 2) As Int32
    Dim Percent(25, 2) As String

    Public Sub AddValue(ByVal HarmonicNo As Byte, ByVal Phase As Byte, ByVal DurationSec As Int32)
        ' Phase is 1-based, so phase 1 maps to column 0.
        TotalSeconds(HarmonicNo, Phase - 1) += DurationSec
    End Sub

    Public Function GetPercents()
        ' One week is 604800 s, so 6048 accumulated seconds give 1 percent.
        Dim TimeLenght As Double = 60 * 60 * 24 * 7

        For Ph As Integer = 0 To 2
            For Harm As Integer = 2 To 25
                Percent(Harm, Ph) = Fmt(100 * TotalSeconds(Harm, Ph) / TimeLenght, 2)
            Next
        Next

        Return Percent

    End Function

    Public Function HaveData() As Boolean
        For Ph As Integer = 0 To 2
            For Harm As Integer = 2 To 25
                If TotalSeconds(Harm, Ph) > 0 Then Return True
            Next
        Next

        Return False

    End Function

End Class
