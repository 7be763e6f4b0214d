''' <summary>
''' Auto-sized check box at (50, 10) with a localized caption, aligned middle-left.
''' </summary>
Public Class objHarmonicCheckBox
    Inherits CheckBox

    Public Sub New(ByVal newName As String)

        Name = newName
        Text = ResLang.GetString("Res90_126_Har_ShowFirst")
        TextAlign = ContentAlignment.MiddleLeft
        AutoSize = True

        Location = New Point(50, 10)
    End Sub

End Class
