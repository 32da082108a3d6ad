' Stands in for Syncfusion.Pdf's loaded list box field: its options, whether several may be chosen
' (field flag 22) and the ones selected.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedListBoxField
        Inherits PdfLoadedChoiceField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property MultiSelect As Boolean
            Get
                Return (Field.Elements.GetInteger(PdfAcroField.Keys.Ff) And (1 << 21)) <> 0
            End Get
        End Property

        Public Property SelectedValue As String()
            Get
                Dim value As PdfItem = Field.Elements(PdfAcroField.Keys.V)
                If TypeOf value Is PdfArray Then Return DirectCast(value, PdfArray).Elements.Select(Function(v) DirectCast(v, PdfString).Value).ToArray()
                If TypeOf value Is PdfString Then Return {DirectCast(value, PdfString).Value}
                Return New String() {}
            End Get
            Set(ByVal value As String())
                SelectItems(value)
            End Set
        End Property
    End Class
End Namespace
