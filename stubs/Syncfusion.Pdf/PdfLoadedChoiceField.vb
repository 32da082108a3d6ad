' Stands in for Syncfusion.Pdf's loaded choice field (combo and list boxes): the options (/Opt) of a
' PDFsharp choice field and the selection written as its value (/V) and indexes (/I).
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.AcroForms
Imports PdfSharp.Pdf.Advanced

Namespace Syncfusion.Pdf.Parsing
    Public MustInherit Class PdfLoadedChoiceField
        Inherits PdfLoadedField

        Friend Sub New(ByVal field As PdfAcroField)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property Values As List(Of PdfLoadedListItem)
            Get
                Dim items As New List(Of PdfLoadedListItem)
                Dim options As PdfArray = Field.Elements.GetArray(PdfChoiceField.Keys.Opt)
                If options Is Nothing Then Return items
                For Each opt As PdfItem In options.Elements
                    Dim pair As PdfArray = TryCast(opt, PdfArray)
                    If pair Is Nothing AndAlso TypeOf opt Is PdfReference Then pair = TryCast(DirectCast(opt, PdfReference).Value, PdfArray)
                    If pair IsNot Nothing Then
                        items.Add(New PdfLoadedListItem(pair.Elements.GetString(1), pair.Elements.GetString(0)))
                    Else
                        Dim text As String = DirectCast(opt, PdfString).Value
                        items.Add(New PdfLoadedListItem(text, text))
                    End If
                Next
                Return items
            End Get
        End Property

        ' Selects the options whose text or value is given; none found selects nothing.
        Protected Sub SelectItems(ByVal selection As IEnumerable(Of String))
            Dim items As List(Of PdfLoadedListItem) = Values
            Dim indexes As New PdfArray(Field.Owner)
            Dim chosen As New PdfArray(Field.Owner)
            For index As Integer = 0 To items.Count - 1
                If selection.Contains(items(index).Text) OrElse selection.Contains(items(index).Value) Then
                    indexes.Elements.Add(New PdfInteger(index))
                    chosen.Elements.Add(New PdfString(items(index).Value))
                End If
            Next
            If chosen.Elements.Count = 0 Then Return
            If chosen.Elements.Count = 1 Then
                Field.Elements(PdfAcroField.Keys.V) = chosen.Elements(0)
            Else
                Field.Elements(PdfAcroField.Keys.V) = chosen
            End If
            Field.Elements(PdfChoiceField.Keys.I) = indexes
        End Sub
    End Class
End Namespace
