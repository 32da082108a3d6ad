' Stands in for Syncfusion.Pdf's loaded check box field: the checked state of a PDFsharp check box.
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedCheckBoxField
        Inherits PdfLoadedField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub

        Public Property Checked As Boolean
            Get
                Return DirectCast(Field, PdfCheckBoxField).Checked
            End Get
            Set(ByVal value As Boolean)
                DirectCast(Field, PdfCheckBoxField).Checked = value
            End Set
        End Property
    End Class
End Namespace
