' Stand-in for the host's Act.UI.ICompanyListView: marks the views of that kind.
Namespace Act.UI
    Public Interface ICompanyListView
        Inherits ICompanyView
        ''' <summary>The companies of the selected rows.</summary>
        Function GetSelectedCompanies() As Act.Framework.Companies.Company()
    End Interface
End Namespace
