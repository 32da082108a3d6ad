' Stand-in for the host's Act.UI.ICompanyListView: marks the views of that kind.
Namespace Act.UI
    Public Interface ICompanyListView
        Inherits ICompanyView
    End Interface
End Namespace
