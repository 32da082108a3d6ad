' Stands in for Syncfusion.Pdf's loaded document: a PDF file read with PDFsharp, its form (Nothing
' where the file has no AcroForm) and saving it under another name.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedDocument
        Friend ReadOnly Document As PdfDocument
        Private _form As PdfLoadedForm

        Shared Sub New()
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing AndAlso PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FallbackFontResolver = New FallbackFonts()
        End Sub

        Public Sub New(ByVal file As String)
            Document = PdfReader.Open(file, PdfDocumentOpenMode.Modify)
        End Sub

        Public ReadOnly Property Form As PdfLoadedForm
            Get
                If _form Is Nothing AndAlso Document.Internals.Catalog.Elements.ContainsKey("/AcroForm") Then _form = New PdfLoadedForm(Document.AcroForm)
                Return _form
            End Get
        End Property

        Public Sub Save(ByVal file As String)
            Document.Save(file)
        End Sub

        ''' <summary>Lets go of the file read.</summary>
        Public Sub Close(ByVal completely As Boolean)
            Document.Dispose()
        End Sub
    End Class
End Namespace
