''' <summary>
''' Tracks four phase slots, 0 to 3, keeping the longest duration and the lowest and highest value
''' passed to AddValue, then turns them into display text. GetDuration and GetMinMax read this
''' running state. Until a slot gets a value, its duration text stays "-" and its min/max text stays
''' the localised in-limit text.
''' </summary>
Public Class objCounterMinMaxDur
    Public PhasesHaveDetails(4) As Boolean
    Dim InLimit As String = ResLang.GetString("Res87_InLimit")
    Dim DurationVal = New Integer() {0, 0, 0, 0}
    Dim DurationText = New String() {"-", "-", "-", "-"}
    ''' <summary>
    ''' 10000 and -10000 mean "no value yet", and GetMinMax tests for them, so a reading exactly
    ''' equal to one of them is shown as absent.
    ''' </summary>
    Dim MinVal = New Single() {10000, 10000, 10000, 10000}
    Dim MinText = New String() {InLimit, InLimit, InLimit, InLimit}
    Dim MaxVal = New Single() {-10000, -10000, -10000, -10000}
    Dim MaxText = New String() {InLimit, InLimit, InLimit, InLimit}
    Dim UseMilisecodns As Boolean
    Dim Bipolar As Boolean
    Dim UnitKey As String
    Dim NominalValue As Single

    Sub New(ByVal MyUseMilisecodns As Boolean, ByVal MyUnitKey As String, ByVal MyNominalValue As Single, ByVal MyBipolar As Boolean)
        UseMilisecodns = MyUseMilisecodns
        UnitKey = MyUnitKey
        NominalValue = MyNominalValue
        Bipolar = MyBipolar
    End Sub

    Public Sub AddValue(ByVal Phase As Byte, ByVal MinMax As Single, ByVal DurationMiliSeconds As Int32)
        If DurationMiliSeconds > DurationVal(Phase) Then DurationVal(Phase) = DurationMiliSeconds
        If MinMax < MinVal(Phase) Then MinVal(Phase) = MinMax
        If MinMax > MaxVal(Phase) Then MaxVal(Phase) = MinMax
    End Sub

    Public Function GetDuration()
        For Ph As Integer = 0 To 3
            If DurationVal(Ph) > 0 Then
                ' The stored milliseconds become a TimeSpan. For example, 90061001 ms is 1 day
                ' 01:01:01.001, so it uses the format with the day prefix.
                Dim t1 As New TimeSpan(0, 0, 0, 0, DurationVal(Ph))
                If UseMilisecodns Then
                    If t1.Days > 0 Then
                        DurationText(Ph) = t1.ToString("d\.hh\:mm\:ss\" & MilisecSeparator & "fff")
                    Else
                        DurationText(Ph) = t1.ToString("hh\:mm\:ss\" & MilisecSeparator & "fff")
                    End If
                Else
                    If t1.Days > 0 Then
                        DurationText(Ph) = t1.ToString("d\.hh\:mm\:ss")
                    Else
                        DurationText(Ph) = t1.ToString("hh\:mm\:ss")
                    End If
                End If
            End If
        Next

        Return DurationText

    End Function

    Public Function GetMinMax(ByVal MinMax As Byte)
        Dim Unit As String = ""
        If UnitKey <> "" Then
            Unit = ResLang.GetString("Res26_Unit_" & UnitKey)
        End If

        For Ph As Integer = 0 To 3
            If Bipolar Then
                ' For bipolar quantities, a minimum not below nominal or a maximum not above it is
                ' reset to its sentinel, so only deviations on the matching side print. This
                ' overwrites the stored value.
                If MinVal(Ph) >= NominalValue Then MinVal(Ph) = 10000
                If MaxVal(Ph) <= NominalValue Then MaxVal(Ph) = -10000
            End If
            If MinVal(Ph) <> 10000 Then MinText(Ph) = Fmt(MinVal(Ph), 2) & " " & Unit
            If MaxVal(Ph) <> -10000 Then MaxText(Ph) = Fmt(MaxVal(Ph), 2) & " " & Unit
            ' When no value remains, phases flagged as having details show "-" instead of the
            ' in-limit text.
            If PhasesHaveDetails(Ph) Then
                If MinVal(Ph) = 10000 Then MinText(Ph) = "-"
                If MaxVal(Ph) = -10000 Then MaxText(Ph) = "-"
            End If
        Next

        If MinMax = 1 Then
            Return MinText
        Else
            Return MaxText
        End If

    End Function


End Class
