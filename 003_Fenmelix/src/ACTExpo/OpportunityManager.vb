' Adds a catalog product to an opportunity from an AddProductTemplate, filling in a missing
' quantity or price.
Imports Act.Framework
Imports Act.Framework.Opportunities

Namespace ACTExpo
    Public Class OpportunityManager

        ''' <summary>
        ''' Looks up the product by exact name and returns Nothing, without touching the
        ''' opportunity, when none is found. Quantity defaults to 1 and Price to the catalog price,
        ''' cost comes from the catalog and discount is 0. Example: Quantity Nothing and Price 25
        ''' give quantity 1 at price 25.
        ''' </summary>
        Public Shared Function AddProductToOpportunity(ByVal opp As Opportunity, ByVal product As AddProductTemplate, _
                                                       ByVal ACTAPP As Act.UI.ActApplication) As OpportunityProduct
            Dim NewOppProduct As OpportunityProduct = Nothing
            Dim thisProduct As Act.Framework.Opportunities.Product = ACTAPP.ActFramework.Products.GetProductByName(product.ProductName)

            If Not (thisProduct Is Nothing) Then
                ' UpdateProducts takes an array, so the single new product goes in a one-element
                ' array.
                Dim oppProds(0) As OpportunityProduct

                oppProds(0) = ACTAPP.ActFramework.Products.OpportunityProductManager.CreateEntity()

                oppProds(0).Name = thisProduct.Name
                If product.Quantity.HasValue = False Then
                    oppProds(0).Quantity = 1
                Else
                    oppProds(0).Quantity = product.Quantity.Value
                End If

                oppProds(0).ProductID = thisProduct.ID
                oppProds(0).ItemNumber = thisProduct.ItemNumber
                oppProds(0).Cost = thisProduct.Cost
                oppProds(0).Discount = 0
                If product.Price.HasValue = False Then
                    oppProds(0).Price = thisProduct.Price
                Else
                    oppProds(0).Price = product.Price.Value
                End If

                ' The product is saved first, then attached, then the opportunity is saved.
                ' NewOppProduct is set only after all three succeed, so any failure returns
                ' Nothing.
                Try
                    oppProds(0).Update()
                    opp.UpdateProducts(oppProds, Nothing)
                    opp.Update()
                    NewOppProduct = oppProds(0)
                Catch ex As Exception

                End Try

            End If

            Return NewOppProduct
        End Function

    End Class
End Namespace
