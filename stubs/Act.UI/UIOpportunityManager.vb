' Stand-in for the host's Act.UI UIOpportunityManager (ActApplication.UIOpportunityManager): shows the opportunity
' list and detail views.
Namespace Act.UI
    Public Class UIOpportunityManager
        Inherits UIRecordManager

        Friend Sub New(ByVal app As ActApplication)
            MyBase.New(app, "Opportunity")
        End Sub

        Public Sub SelectOpportunityColumn(ByVal tableName As String, ByVal columnName As String)
            SelectColumn(tableName, columnName)
        End Sub
    End Class
End Namespace
