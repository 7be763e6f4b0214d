Imports PdfSharpCore.Fonts

''' <summary>
''' Gives the PDF report real faces for the families it names (Verdana, Arial): the machine's
''' DejaVu Sans, bold and oblique where installed. Without it the renderer falls back to one bold
''' serif face for all text.
''' </summary>
Public Class PdfFontResolver
    Implements IFontResolver

    Private Const FontFolder As String = "/usr/share/fonts/truetype/dejavu/"

    Public ReadOnly Property DefaultFontName As String Implements IFontResolver.DefaultFontName
        Get
            Return "Arial"
        End Get
    End Property

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim Face As String = "DejaVuSans" & If(isBold, "-Bold", "") & If(isItalic, If(isBold, "Oblique", "-Oblique"), "")
        If Not IO.File.Exists(FontFolder & Face & ".ttf") Then Face = If(isBold, "DejaVuSans-Bold", "DejaVuSans")
        Return New FontResolverInfo(Face)
    End Function

    Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        Return IO.File.ReadAllBytes(FontFolder & faceName & ".ttf")
    End Function
End Class
