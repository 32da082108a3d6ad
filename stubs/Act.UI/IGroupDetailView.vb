' Stand-in for the host's Act.UI.IGroupDetailView: marks the views of that kind.
Namespace Act.UI
    Public Interface IGroupDetailView
        Inherits IGroupView
    End Interface
End Namespace
