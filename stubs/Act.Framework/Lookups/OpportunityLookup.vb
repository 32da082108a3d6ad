' Stand-in for the host's Act.Framework.Lookups.OpportunityLookup: the opportunities a lookup found.
Namespace Act.Framework.Lookups
    Public Class OpportunityLookup
        Implements Opportunities.IOpportunitySource
        Private ReadOnly List As Opportunities.OpportunityList

        Friend Sub New(ByVal list As Opportunities.OpportunityList)
            Me.List = list
        End Sub

        ''' <summary>
        ''' Ignores sortCriteria and returns the found opportunities in their stored order, where
        ''' the host sorts them by the criteria.
        ''' </summary>
        Public Function GetOpportunities(ByVal sortCriteria As Object) As Opportunities.OpportunityList Implements Opportunities.IOpportunitySource.GetOpportunities
            Return List
        End Function
    End Class
End Namespace
