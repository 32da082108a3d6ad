' Stands in for Syncfusion.Pdf's loaded form field: a PDFsharp AcroForm field by its full name,
' created as the kind of field it is (text box, check box, combo box, list box, radio buttons).
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedField
        Friend ReadOnly Field As PdfAcroField

        Friend Sub New(ByVal field As PdfAcroField)
            Me.Field = field
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Field.Name
            End Get
        End Property

        Friend Shared Function Create(ByVal field As PdfAcroField) As PdfLoadedField
            If TypeOf field Is PdfTextField Then Return New PdfLoadedTextBoxField(field)
            If TypeOf field Is PdfCheckBoxField Then Return New PdfLoadedCheckBoxField(field)
            If TypeOf field Is PdfComboBoxField Then Return New PdfLoadedComboBoxField(field)
            If TypeOf field Is PdfListBoxField Then Return New PdfLoadedListBoxField(field)
            If TypeOf field Is PdfRadioButtonField Then Return New PdfLoadedRadioButtonListField(field)
            Return New PdfLoadedField(field)
        End Function
    End Class
End Namespace
