' Part of the stand-in for the host's Act.UI: the common base of the main window's record UI
' managers (UIContactManager, UICompanyManager, UIGroupManager, UIOpportunityManager), which show
' the list or detail view of their record type.
Namespace Act.UI
    Public MustInherit Class UIRecordManager
        Protected ReadOnly App As ActApplication
        Private ReadOnly RecordType As String

        Friend Sub New(ByVal app As ActApplication, ByVal recordType As String)
            Me.App = app : Me.RecordType = recordType
        End Sub

        Public Sub ShowListView()
            App.ShowListView(RecordType)
        End Sub

        Public Sub ShowDetailView()
            App.ShowDetailView(RecordType)
        End Sub
    End Class
End Namespace
