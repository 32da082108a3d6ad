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
    End Class
End Namespace
