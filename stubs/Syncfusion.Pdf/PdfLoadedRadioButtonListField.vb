' Stands in for Syncfusion.Pdf's loaded radio button list field (the parts only ask for its kind).
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedRadioButtonListField
        Inherits PdfLoadedField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub
    End Class
End Namespace
