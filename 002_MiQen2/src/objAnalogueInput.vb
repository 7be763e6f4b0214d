''' <summary>
''' Holds one analogue input's configuration and converts between a percentage of its range and the
''' measured value. PolinomType chooses the conversion from InputType and InputFunction.
''' Procent2Value and Value2Procent apply that conversion in opposite directions, with Min and Max
''' scaled by ten to the power of Exponent.
''' </summary>
Public Class objAnalogueInput
    Public InputType As Byte
    Public InputFunction As Byte
    Public TempUnit As Byte
    Public Exponent As Short
    Public Min As Double
    Public Max As Double

    Public Sub New(ByVal newInputType As Byte, ByVal newInputFunction As Byte, ByVal newExponent As Short, ByVal newMin As Double, ByVal newMax As Double, ByVal newTempUnit As Byte)
        InputType = newInputType
        InputFunction = newInputFunction
        Exponent = newExponent
        TempUnit = newTempUnit
        Min = newMin
        Max = newMax
    End Sub

#Region "Value 2 Procent/Procent2Value Clas Functions"
    ''' <summary>
    ''' Combinations not listed return the Byte default 0, which is the pass-through case in both
    ''' conversions.
    ''' </summary>
    Public ReadOnly Property PolinomType As Byte
        Get
            Select Case InputType
                Case 0 : Return 1 'do 10V
                Case 1 : Return 1 'do 20mA
                Case 2 : Return 1 'do 4-20mA = isto kot do 20mA
                Case 3
                    Select Case InputFunction
                        Case 0, 1, 2, 3 : Return 1
                        Case 4, 5, 6, 7 : Return 2
                    End Select
            End Select
        End Get
    End Property

    Public Function Procent2Value(ByVal Procent As Double) As Double
        Select Case PolinomType
            Case 0 'linear linear_v2
                Return Fmt(Procent, 2)
            Case 1 'Linear
                Return Linear_Fun(Min * 10 ^ Exponent, Max * 10 ^ Exponent, Procent)
            Case 2 'PT100
                ' The percentage is doubled before PT100R2T, which matches the halving in
                ' Value2Procent. TempUnit then picks the output unit.
                Return Fmt(Temperatura_C2F(PT100R2T(2 * Procent), TempUnit), 2)
        End Select
    End Function

    Public Function Value2Procent(ByVal Value As Double) As Double
        Select Case PolinomType
            Case 0 'linear
                Return Value
            Case 1 'linear
                Return Linear_Fun_Inverse(Min * 10 ^ Exponent, Max * 10 ^ Exponent, Value)
            Case 2 'PT100
                Dim Temper As Double
                Dim NewProc As Double

                Temper = Temperatura_F2C(Value, TempUnit)
                NewProc = PT100T2R(Temper) / 2
                ' The limits are checked on the Celsius value after conversion. Outside -200 to
                ' 850, they replace the computed percentage with 500 or -500.
                If Temper > 850 Then NewProc = 500 '850C max Temperatura
                If Temper < -200 Then NewProc = -500 '-200 min Temperatura
                Return NewProc
        End Select
    End Function
#End Region

End Class
