' Stands in for Syncfusion.Pdf's loaded text box field: the text (value) of a PDFsharp text field.
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedTextBoxField
        Inherits PdfLoadedField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub

        Public Property Text As String
            Get
                Return Field.Elements.GetString(PdfAcroField.Keys.V)
            End Get
            Set(ByVal value As String)
                Field.Elements.SetString(PdfAcroField.Keys.V, value)
            End Set
        End Property
    End Class
End Namespace
