' Stand-in for the host's opportunity detail view (Act.UI.OpportunityView).
Namespace Act.UI.OpportunityView
    Public Class OpportunityDetailView
        Inherits DetailView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"
    End Class
End Namespace
