' Stand-in for the host's Act.UI.IGroupView: marks the views of that kind.
Namespace Act.UI
    Public Interface IGroupView
    End Interface
End Namespace
