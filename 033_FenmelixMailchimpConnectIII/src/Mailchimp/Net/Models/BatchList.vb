Imports System.Collections.Generic
Namespace Mailchimp.Net.Models
    Public Class BatchList(Of T)
        Inherits List(Of List(Of T))

        ''' <summary>
        ''' Creates a segmented list in bachtes.
        ''' </summary>
        ''' <param name="list">An original list of parameter type.</param>
        ''' <param name="batchSize">The size of the batch where each batch would be guaranteed to be smaller or equal to.</param>
        Public Sub New(list As List(Of T), Optional batchSize As Integer = 500)
            ' Batch index is floor(i / batchSize). For example, 1201 items with size 500 give
            ' batches of 500, 500 and 201. An empty list gives no batches. batchSize must be
            ' positive.
            For i As Integer = 0 To list.Count - 1
                Dim idx As Integer = CType(Math.Floor(CType(i, Double) / batchSize), Integer)
                ' A batch is added only when idx first reaches Count, which works because i rises
                ' one step at a time.
                If Me.Count = idx Then
                    Me.Add(New List(Of T))
                End If
                Me(idx).Add(list(i))
            Next
        End Sub
    End Class
End Namespace
