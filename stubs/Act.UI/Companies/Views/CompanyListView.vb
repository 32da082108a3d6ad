' Stand-in for the host's Act.UI.Companies.Views.CompanyListView: the company list view.
Namespace Act.UI.Companies.Views
    Public Class CompanyListView
        Inherits RecordListView
        Implements ICompanyListView

        Public Overrides ReadOnly Property RecordType As String = "Company"

        Public Function GetSelectedCompanies() As Act.Framework.Companies.Company() Implements ICompanyListView.GetSelectedCompanies
            Return SelectedRecords.Cast(Of Act.Framework.Companies.Company)().ToArray()
        End Function
    End Class
End Namespace
