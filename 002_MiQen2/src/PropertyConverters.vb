Imports System.ComponentModel

''' <summary>
''' Standard values of the serial properties in objPropertiesRS's PropertyGrid. The properties hold
''' the shown texts, so the values are texts: the speeds of CommSpeeds and the combo texts of the
''' device database's parity and stop-bit lists.
''' </summary>
Public MustInherit Class ListConverter
    Inherits StringConverter

    Protected MustOverride Function Values() As String()

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Return New StandardValuesCollection(Values())
    End Function

    Protected Shared Function ComboTexts(ByVal ComboKey As String) As String()
        Return (From Item In CType(MySMA.ComboSettings(ComboKey), Dictionary(Of String, ComboItem)).Values Select Item.Text).ToArray()
    End Function
End Class

Public Class BitRateConverter
    Inherits ListConverter
    Protected Overrides Function Values() As String()
        Return xb_Deklaracije.CommSpeeds
    End Function
End Class

Public Class ParityConverter
    Inherits ListConverter
    Protected Overrides Function Values() As String()
        Return ComboTexts("cbx_ComParity")
    End Function
End Class

Public Class StopBitConverter
    Inherits ListConverter
    Protected Overrides Function Values() As String()
        Return ComboTexts("cbx_ComStopB")
    End Function
End Class
