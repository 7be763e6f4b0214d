' A Windows Forms button, 150 by 23 pixels and placed at the top edge, that is disabled when the
' report count is zero and calls GeneratePqReport when clicked.
Imports System.Windows.Forms

Public Class objReportButton
    Inherits Button

    Public Sub New(NewText As String, ReportsCount As Short)
        Top = 0
        Height = 23
        Width = 150
        Text = NewText
        If ReportsCount = 0 Then
            Enabled = False
        Else
            Enabled = True
        End If
    End Sub

    Private Sub ReportButton_Click(sender As Object, e As EventArgs) Handles Me.Click
        GeneratePqReport()
    End Sub

End Class
