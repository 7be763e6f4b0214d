''' <summary>
''' Keeps a register value twice, as an actual value and a new value, each in three linked forms:
''' raw register text, a decoded readable form (Dec) and hex. Setting any one form recomputes the
''' other two through DecodeRegValue, CodeRegValue and the DecodeSettMeas hex routines, all driven
''' by DataType, so DataType has to be assigned before any value. IsChanged compares the new side
''' against the actual side, and Equalize copies new over actual.
''' </summary>
Public Class objRegister
    Private objActual_Value As String
    Private objNew_Value As String

    Private objActual_ValueDec As String
    Private objNew_ValueDec As String

    Private objActual_ValueHex As String
    Private objNew_ValueHex As String

    Private objDataType As String
    Private NumOfBytes As Int16

#Region "Metode"
    Public ReadOnly Property IsChanged() As Boolean
        Get
            ' Text registers compare trimmed decoded text, so the padding space added by
            ' CodeRegValue never counts as a change. All other types compare their hex strings.
            If objDataType = "Str" Then
                If Trim(objActual_ValueDec) = Trim(objNew_ValueDec) Then Return False Else Return True
            Else
                If objActual_ValueHex = objNew_ValueHex Then Return False Else Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' Copies all three forms, so IsChanged stays False until a New property is set again.
    ''' </summary>
    Public Sub Equalize()
        objActual_Value = objNew_Value
        objActual_ValueDec = objNew_ValueDec
        objActual_ValueHex = objNew_ValueHex
    End Sub
#End Region

#Region "Set and Get metode"
    Public Property Actual_Value() As String
        Get
            Return objActual_Value
        End Get
        Set(ByVal value As String)
            objActual_Value = value
            objActual_ValueDec = DecodeRegValue(value, objDataType)
            ' Hex is built from the decoded form, using the byte width that the current DataType
            ' gave NumOfBytes.
            objActual_ValueHex = DecodeSettMeas.CodeHex(objActual_ValueDec, CByte(NumOfBytes), objDataType)
        End Set
    End Property
    Public Property New_Value() As String
        Get
            Return objNew_Value
        End Get
        Set(ByVal value As String)
            objNew_Value = value
            objNew_ValueDec = DecodeRegValue(value, objDataType)
            objNew_ValueHex = DecodeSettMeas.CodeHex(objNew_ValueDec, CByte(NumOfBytes), objDataType)
        End Set
    End Property

    Public Property Actual_ValueDec() As String
        Get
            Return objActual_ValueDec
        End Get
        Set(ByVal value As String)
            objActual_ValueDec = value
            ' The raw form is re-encoded from the given decoded text, and hex is built directly
            ' from that same text.
            objActual_Value = CodeRegValue(value, objDataType)
            objActual_ValueHex = DecodeSettMeas.CodeHex(value, CByte(NumOfBytes), objDataType)
        End Set
    End Property

    Public Property New_ValueDec() As String
        Get
            Return objNew_ValueDec
        End Get
        Set(ByVal value As String)
            objNew_ValueDec = value
            objNew_Value = CodeRegValue(value, objDataType)
            objNew_ValueHex = DecodeSettMeas.CodeHex(value, CByte(NumOfBytes), objDataType)
        End Set
    End Property

    Public Property Actual_ValueHex() As String
        Get
            Return objActual_ValueHex
        End Get
        Set(ByVal value As String)
            objActual_ValueHex = value
            ' Hex input is decoded first, and the raw form is then rebuilt from that decoded
            ' value.
            objActual_ValueDec = DecodeSettMeas.DecodeHex(value, objDataType)
            objActual_Value = CodeRegValue(objActual_ValueDec, objDataType)
        End Set
    End Property

    Public Property New_ValueHex() As String
        Get
            Return objNew_ValueHex
        End Get
        Set(ByVal value As String)
            objNew_ValueHex = value
            objNew_ValueDec = DecodeSettMeas.DecodeHex(value, objDataType)
            objNew_Value = CodeRegValue(objNew_ValueDec, objDataType)
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return objDataType
        End Get
        Set(ByVal value As String)
            objDataType = value
            ' NumOfBytes sets the width passed to CodeHex: Byte gives 2, Int and Bit_ types give
            ' 4, Long gives 8, any other type gives 0, and Str takes the length of value.
            Select Case DataType
                Case "Str"
                    NumOfBytes = CShort(value.Length)
                Case "Byte"
                    NumOfBytes = 2
                Case "Int"
                    NumOfBytes = 4
                Case "Long"
                    NumOfBytes = 8
                Case Else
                    ' Like with "Bit_*" matches any type name that starts with Bit_.
                    If DataType Like "Bit_*" Then
                        NumOfBytes = 4
                    Else
                        NumOfBytes = 0
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Str values are only trimmed. Int, Byte and Bit_ types go through DecodeT1 and come back as a
    ''' decimal string. Any other type, Long included, returns "Error! " plus the type name instead
    ''' of throwing.
    ''' </summary>
    Public Function DecodeRegValue(ByVal Value As String, ByVal DataType As String) As String
        Select Case DataType
            Case "Str"
                Return Trim(Value)
            Case "Int", "Byte"
                Return CStr(DecodeSettMeas.DecodeT1(Value))
            Case Else
                If DataType Like "Bit_*" Then
                    Return CStr(DecodeSettMeas.DecodeT1(Value))
                End If
                Return "Error! " & DataType
        End Select
    End Function
    Public Function CodeRegValue(ByVal Value As String, ByVal DataType As String) As String
        Dim TempStr As String
        Select Case DataType
            Case "Str"
                TempStr = Trim(Value)
                ' Blank text becomes two spaces and odd-length text gains one trailing space, so
                ' the result is always even in length: "ABC" becomes "ABC ", while "AB" is
                ' returned unchanged.
                If TempStr = "" Then Return "  "
                If Value.Length \ 2 = Value.Length / 2 Then Return Value
                Return Value & " "
            Case "Int", "Byte"
                ' Val reads the leading number and returns 0 for non-numeric text, and CInt rounds
                ' halves to even, so "12.5" encodes as 12 and "abc" as 0.
                Return DecodeSettMeas.CodeT1(CInt(Val(Value)))
            Case Else
                If DataType Like "Bit_*" Then
                    Return DecodeSettMeas.CodeT1(CInt(Val(Value)))
                End If
                ' Types other than Str, Int, Byte and Bit_ encode to an empty string.
                Return ""
        End Select
    End Function
#End Region
End Class
