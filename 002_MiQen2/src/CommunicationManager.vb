''' <summary>
''' Communication actions an edit dialog is opened for (editIpAddress.ActionType).
''' </summary>
Public Class CommunicationManager
    Public Enum eAction
        ReadNode
    End Enum
End Class
