' Stand-in for the host's Act.UI.IOpportunityView: marks the views of that kind.
Namespace Act.UI
    Public Interface IOpportunityView
    End Interface
End Namespace
