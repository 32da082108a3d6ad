' Stand-in for the host's Act.UI.Groups.Views.GroupDetailView: the group detail view.
Namespace Act.UI.Groups.Views
    Public Class GroupDetailView
        Inherits DetailView
        Implements IGroupDetailView

        Public Overrides ReadOnly Property RecordType As String = "Group"
    End Class
End Namespace
