' Product name with optional quantity and price, consumed by
' OpportunityManager.AddProductToOpportunity.
Namespace ACTExpo
    Public Class AddProductTemplate
        Public Property ProductName As String
        Public Property Quantity As Decimal?
        Public Property Price As Decimal?
    End Class
End Namespace
