' Stand-in for the host's Act.Framework.Opportunities.IOpportunitySource: where a current opportunity list comes from (a lookup).
Namespace Act.Framework.Opportunities
    Public Interface IOpportunitySource
        Function GetOpportunities(ByVal sortCriteria As Object) As OpportunityList
    End Interface
End Namespace
