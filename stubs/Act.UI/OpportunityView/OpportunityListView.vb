' Stand-in for the host's opportunity list view (Act.UI.OpportunityView), which the host names by
' its interface IOpportunityView.
Namespace Act.UI.OpportunityView
    Public Class OpportunityListView
        Inherits RecordListView
        Implements IOpportunityView

        Public Overrides ReadOnly Property RecordType As String = "Opportunity"
    End Class
End Namespace
