' Stand-in for the host's Act.UI.Companies.Views.CompanyDetailView: the company detail view.
Namespace Act.UI.Companies.Views
    Public Class CompanyDetailView
        Inherits DetailView
        Implements ICompanyDetailView

        Public Overrides ReadOnly Property RecordType As String = "Company"
    End Class
End Namespace
