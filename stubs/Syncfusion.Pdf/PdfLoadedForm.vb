' Stands in for Syncfusion.Pdf's loaded form: the AcroForm of a PDF file read with PDFsharp, its
' fields (each terminal field, nested ones by their full names) and how viewers draw them.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.AcroForms

Namespace Syncfusion.Pdf.Parsing
    Public Class PdfLoadedForm
        Private ReadOnly AcroForm As PdfAcroForm
        Public ReadOnly Property Fields As New List(Of PdfLoadedField)

        Friend Sub New(ByVal acroForm As PdfAcroForm)
            Me.AcroForm = acroForm
            AddFields(acroForm.Fields)
        End Sub

        Private Sub AddFields(ByVal collection As PdfAcroField.PdfAcroFieldCollection)
            For index As Integer = 0 To collection.Count - 1
                Dim field As PdfAcroField = collection(index)
                ' A field whose kids have names of their own holds fields; other kids are its widgets.
                If field.HasKids AndAlso field.Fields.Count > 0 AndAlso field.Fields(0).Elements.ContainsKey(PdfAcroField.Keys.T) Then
                    AddFields(field.Fields)
                Else
                    Fields.Add(PdfLoadedField.Create(field))
                End If
            Next
        End Sub

        ' False: the fields' own appearances are not kept, viewers draw each field from its value.
        Public Sub SetDefaultAppearance(ByVal applyDefault As Boolean)
            AcroForm.Elements.SetBoolean(PdfAcroForm.Keys.NeedAppearances, Not applyDefault)
        End Sub
    End Class
End Namespace
