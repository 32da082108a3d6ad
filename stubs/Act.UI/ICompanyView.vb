' Stand-in for the host's Act.UI.ICompanyView: marks the views of that kind.
Namespace Act.UI
    Public Interface ICompanyView
    End Interface
End Namespace
