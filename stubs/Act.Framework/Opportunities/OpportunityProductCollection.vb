' Stand-in for the host's collection of an opportunity's product lines (Opportunity.Products): read by
' index, with the bounds of an array.
Namespace Act.Framework.Opportunities
    Public Class OpportunityProductCollection
        Inherits List(Of OpportunityProduct)

        Friend Sub New(ByVal items As IEnumerable(Of OpportunityProduct))
            MyBase.New(items)
        End Sub

        Public Function GetLength(ByVal dimension As Integer) As Integer
            Return Count
        End Function

        Public Function GetUpperBound(ByVal dimension As Integer) As Integer
            Return Count - 1
        End Function
    End Class
End Namespace
