' Stand-in for the host's Act.UI.IGroupListView: marks the views of that kind.
Namespace Act.UI
    Public Interface IGroupListView
        Inherits IGroupView
        ''' <summary>The groups of the selected rows.</summary>
        Function GetSelectedGroups() As Act.Framework.Groups.Group()
    End Interface
End Namespace
