''' <summary>
''' Counts dip and swell events into two grids, one row per depth or height band and one column per
''' duration band. AddDip and AddSwell each add one to a single cell, and GetCounter returns the dip
''' grid for Statistics 1 and the swell grid for any other value.
''' </summary>
Public Class objCounterDipSwell
    Dim Dips(4, 5) As Int32
    Dim Swells(1, 3) As Int32

    Public Function GetCounter(ByVal Statistics As Byte)
        If Statistics = 1 Then
            Return Dips
        Else
            Return Swells
        End If

    End Function

    Public Sub AddDip(ByVal Percent As Single, ByVal Miliseconds As Int64)
        Dim xPercent As Byte = 0
        Dim xSecond As Byte = 5

        ' A lower percent means a deeper dip and a higher row; 80 or more stays in row 0, and
        ' durations over 60000 ms stay in column 5. For example, 50 and 300 ms count into Dips(2,
        ' 1).
        Select Case Percent
            Case Is < 5
                xPercent = 4
            Case Is < 40
                xPercent = 3
            Case Is < 70
                xPercent = 2
            Case Is < 80
                xPercent = 1
        End Select

        Select Case Miliseconds
            Case Is <= 200
                xSecond = 0
            Case Is <= 500
                xSecond = 1
            Case Is <= 1000
                xSecond = 2
            Case Is <= 5000
                xSecond = 3
            Case Is <= 60000
                xSecond = 4
        End Select

        Dips(xPercent, xSecond) += 1

    End Sub

    Public Sub AddSwell(ByVal Percent As Single, ByVal Miliseconds As Int64)
        Dim xPercent As Byte = 0
        Dim xSecond As Byte = 3

        ' Values below 120 go to row 0, and durations over 60000 ms stay in column 3.
        If Percent >= 120 Then xPercent = 1

        Select Case Miliseconds
            Case Is <= 500
                xSecond = 0
            Case Is <= 5000
                xSecond = 1
            Case Is <= 60000
                xSecond = 2
        End Select

        Swells(xPercent, xSecond) += 1

    End Sub


End Class
