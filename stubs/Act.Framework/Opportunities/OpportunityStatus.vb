' Stand-in for the host's Act.Framework.Opportunities.OpportunityStatus: an opportunity's status.
Namespace Act.Framework.Opportunities
    Public Enum OpportunityStatus
        Open
        Won
        Lost
        Inactive
    End Enum
End Namespace
