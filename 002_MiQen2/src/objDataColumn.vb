''' <summary>
''' DataColumn that sets caption in its constructor and stores the width under extended property
''' "ColumnWidth".
''' </summary>
Public Class objDataColumn : Inherits DataColumn
    Public Sub New(ByVal MyColumnName As String, ByVal MyDataType As System.Type, ByVal MyCaption As String, ByVal MyWidth As Int16)
        MyBase.New(MyColumnName, MyDataType)

        MyBase.Caption = MyCaption
        MyBase.ExtendedProperties.Add("ColumnWidth", MyWidth)

    End Sub
End Class
