' Stand-in for the host's Act.UI.IContactView: marks the views of that kind.
Namespace Act.UI
    Public Interface IContactView
    End Interface
End Namespace
