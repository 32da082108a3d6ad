' Stands in for Syncfusion.Pdf's loaded combo box field: its options and the one selected.
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedComboBoxField
        Inherits PdfLoadedChoiceField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub

        Public Property SelectedValue As String
            Get
                Return Field.Elements.GetString(PdfAcroField.Keys.V)
            End Get
            Set(ByVal value As String)
                SelectItems({value})
            End Set
        End Property
    End Class
End Namespace
