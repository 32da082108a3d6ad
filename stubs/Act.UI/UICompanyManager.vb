' Stand-in for the host's Act.UI UICompanyManager (ActApplication.UICompanyManager): shows the company
' list and detail views.
Namespace Act.UI
    Public Class UICompanyManager
        Inherits UIRecordManager

        Friend Sub New(ByVal app As ActApplication)
            MyBase.New(app, "Company")
        End Sub

        Public Sub SelectCompanyColumn(ByVal tableName As String, ByVal columnName As String)
            SelectColumn(tableName, columnName)
        End Sub

        ''' <summary>Makes the company current and shows it in the company detail view.</summary>
        Public Sub ShowCompany(ByVal company As Act.Framework.Companies.Company)
            App.ApplicationState.CurrentCompany = company
            ' The view already shown stays (no new ViewLoaded or CurrentViewChanged).
            If App.CurrentView IsNot App.DetailViews("Company") Then ShowDetailView()
        End Sub
    End Class
End Namespace
