' Part of the Syncfusion.Pdf stand-in: PDFsharp finds no system fonts off Windows, and its form
' fields need one (a text field takes its font when read). This resolver hands it the fonts that
' PDFsharp's own package ships (PdfSharp.WPFonts), for any family asked for.
Imports PdfSharp.Fonts
Imports PdfSharp.WPFonts

Namespace Syncfusion.Pdf.Parsing
    Friend Class FallbackFonts
        Implements IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(bold, "SegoeWPBold", "SegoeWP"), False, italic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return If(faceName = "SegoeWPBold", FontDataHelper.SegoeWPBold, FontDataHelper.SegoeWP)
        End Function
    End Class
End Namespace
