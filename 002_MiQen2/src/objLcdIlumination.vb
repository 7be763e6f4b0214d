''' <summary>
''' Holds the LCD colour schemes keyed "0" to "5" and the selected index, which starts at 0.
''' LoadCollors fills the dictionary with colour pairs and localised names; a second call throws,
''' because Dictionary.Add rejects duplicate keys.
''' </summary>
Public Class objLcdIlumination
    Public Selected As Byte = 0
    Public Colors As New Dictionary(Of String, objColor)

    Public Sub LoadCollors()
        Colors.Add("0", New objColor(Color.Black, Color.Honeydew, ResLang.GetString("Res90_105_Lcd_0")))
        Colors.Add("1", New objColor(Color.LightGreen, Color.FromArgb(50, 50, 50), ResLang.GetString("Res90_105_Lcd_1")))
        Colors.Add("2", New objColor(Color.Firebrick, Color.FromArgb(50, 50, 50), ResLang.GetString("Res90_105_Lcd_2")))
        Colors.Add("3", New objColor(Color.Chocolate, Color.FromArgb(50, 50, 50), ResLang.GetString("Res90_105_Lcd_3")))
        Colors.Add("4", New objColor(Color.Black, Color.Orange, ResLang.GetString("Res90_105_Lcd_4")))
        Colors.Add("5", New objColor(Color.Orange, Color.FromArgb(50, 50, 50), ResLang.GetString("Res90_105_Lcd_5")))
    End Sub
End Class
