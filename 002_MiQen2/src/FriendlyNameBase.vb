' Exposes an object's type information to designers and property grids through
' ICustomTypeDescriptor. Every member except the two GetProperties overloads hands the request to
' TypeDescriptor with noCustomTypeDesc set to True. That reads the reflected metadata without
' calling back into this class, so nothing recurses. Both GetProperties overloads go through
' GetFriendlyProperties, which wraps each reflected property in a FriendlyNamePropertyDescriptor
' before returning it.
Imports System.ComponentModel

Public Class FriendlyNameBase
    Implements ICustomTypeDescriptor
    ''' <summary>
    ''' Override method to replace built in properites with custom type descriptor
    ''' </summary>
    ''' <param name="attributes">attributes</param>
    ''' <returns>Collection of original Properties with friendly name</returns>
    Protected Function GetFriendlyProperties(ByVal attributes() As Attribute) As Object
        ' True again skips this class's own descriptor; asking TypeDescriptor for the custom
        ' properties of Me here would re-enter GetProperties and recurse.
        Dim cpdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, attributes, True)
        ' Built from an empty array so the collection is not read-only and Add works; an object
        ' with no matching properties gets this empty collection back.
        Dim pdc = New PropertyDescriptorCollection(New PropertyDescriptor() {})
        For Each pd As PropertyDescriptor In cpdc
            pdc.Add(New FriendlyNamePropertyDescriptor(pd))
        Next
        Return pdc
    End Function


    Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
        Return TypeDescriptor.GetAttributes(Me, True)
    End Function

    Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
        Return TypeDescriptor.GetClassName(Me, True)
    End Function

    Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
        Return TypeDescriptor.GetComponentName(Me, True)
    End Function

    Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
        Return TypeDescriptor.GetConverter(Me, True)
    End Function

    Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
        Return TypeDescriptor.GetDefaultEvent(Me, True)
    End Function

    Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
        Return TypeDescriptor.GetDefaultProperty(Me, True)
    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
        Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
    End Function

    Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, True)
    End Function

    Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
        Return TypeDescriptor.GetEvents(Me, attributes, True)
    End Function

    Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        ' An empty attribute array applies no filter, so every reflected property is wrapped.
        Return GetFriendlyProperties({})
    End Function

    Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
        Return GetFriendlyProperties(attributes)
    End Function


    Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
        ' Returning Me makes every wrapped descriptor read and write this same instance.
        Return Me
    End Function


End Class
