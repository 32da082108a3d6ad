' Stand-in for the host's Act.UI.Groups.Views.GroupListView: the group list view.
Namespace Act.UI.Groups.Views
    Public Class GroupListView
        Inherits RecordListView
        Implements IGroupListView

        Public Overrides ReadOnly Property RecordType As String = "Group"
    End Class
End Namespace
