''' <summary>
''' List view item that draws its text in system gray when created disabled.
''' </summary>
Public Class DisabledListItem
    Inherits Windows.Forms.ListViewItem

    Public Sub New(ByVal newText As String, ByVal Enabled As Boolean)

        Me.Text = newText
        If Enabled = False Then
            Me.ForeColor = SystemColors.GrayText
        End If

    End Sub

End Class
