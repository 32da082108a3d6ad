' Stands in for Syncfusion.Pdf's loaded list item: an option of a combo or list box, its shown text
' and the value it saves (the same where the form gives one string).
Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedListItem
        Public ReadOnly Property Text As String
        Public ReadOnly Property Value As String

        Friend Sub New(ByVal text As String, ByVal value As String)
            Me.Text = text
            Me.Value = value
        End Sub
    End Class
End Namespace
