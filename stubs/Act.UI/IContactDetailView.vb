' Stand-in for the host's Act.UI.IContactDetailView: marks the views of that kind.
Namespace Act.UI
    Public Interface IContactDetailView
        Inherits IContactView
    End Interface
End Namespace
