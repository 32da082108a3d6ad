' Stand-in for the host's Act.Framework.Opportunities.OpportunityProduct: a product line of an opportunity
Namespace Act.Framework.Opportunities
    Public Class OpportunityProduct
    End Class
End Namespace
