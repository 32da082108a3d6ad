' Stand-in for the host's Act.UI UIGroupManager (ActApplication.UIGroupManager): shows the group
' list and detail views.
Namespace Act.UI
    Public Class UIGroupManager
        Inherits UIRecordManager

        Friend Sub New(ByVal app As ActApplication)
            MyBase.New(app, "Group")
        End Sub

        Public Sub SelectGroupColumn(ByVal tableName As String, ByVal columnName As String)
            SelectColumn(tableName, columnName)
        End Sub

        ''' <summary>Makes the group current and shows it in the group detail view.</summary>
        Public Sub ShowGroup(ByVal group As Act.Framework.Groups.Group)
            App.ApplicationState.CurrentGroup = group
            ' The view already shown stays (no new ViewLoaded or CurrentViewChanged).
            If App.CurrentView IsNot App.DetailViews("Group") Then ShowDetailView()
        End Sub
    End Class
End Namespace
