' Stand-in for the host's Act.UI UIGroupManager (ActApplication.UIGroupManager): shows the group
' list and detail views.
Namespace Act.UI
    Public Class UIGroupManager
        Inherits UIRecordManager

        Friend Sub New(ByVal app As ActApplication)
            MyBase.New(app, "Group")
        End Sub
    End Class
End Namespace
