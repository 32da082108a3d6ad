' Stand-in for the host's Act.Framework.Companies.ICompanySource: where a current company list comes from (a lookup).
Namespace Act.Framework.Companies
    Public Interface ICompanySource
        Function GetCompanies(ByVal sortCriteria As Object) As CompanyList
    End Interface
End Namespace
