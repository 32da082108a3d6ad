' Stand-in for the host's Act.UI.ICompanyDetailView: marks the views of that kind.
Namespace Act.UI
    Public Interface ICompanyDetailView
        Inherits ICompanyView
    End Interface
End Namespace
