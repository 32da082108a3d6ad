' Stand-in for the host's Act.UI.IContactListView: marks the views of that kind.
Namespace Act.UI
    Public Interface IContactListView
        Inherits IContactView
    End Interface
End Namespace
