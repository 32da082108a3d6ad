' Stand-in for the host's Act.UI.IGroupListView: marks the views of that kind.
Namespace Act.UI
    Public Interface IGroupListView
        Inherits IGroupView
    End Interface
End Namespace
