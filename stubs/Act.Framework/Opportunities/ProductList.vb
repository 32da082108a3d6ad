' Stand-in for the host's Act.Framework.Opportunities.ProductList: products of the catalogue (TBL_PRODUCT).
Namespace Act.Framework.Opportunities
    Public Class ProductList
        Inherits MutableEntities.MutableEntityList(Of Product)

        Friend Sub New(ByVal items As IEnumerable(Of Product))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
