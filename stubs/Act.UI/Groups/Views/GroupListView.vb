' Stand-in for the host's Act.UI.Groups.Views.GroupListView: the group list view.
Namespace Act.UI.Groups.Views
    Public Class GroupListView
        Inherits RecordListView
        Implements IGroupListView

        Public Overrides ReadOnly Property RecordType As String = "Group"

        Public Function GetSelectedGroups() As Act.Framework.Groups.Group() Implements IGroupListView.GetSelectedGroups
            Return SelectedRecords.Cast(Of Act.Framework.Groups.Group)().ToArray()
        End Function
    End Class
End Namespace
