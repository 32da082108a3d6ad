' Stand-in for the host's Act.Framework.Lookups.CompanyLookup: the companies a lookup found.
Namespace Act.Framework.Lookups
    Public Class CompanyLookup
        Implements Companies.ICompanySource
        Private ReadOnly List As Companies.CompanyList

        Friend Sub New(ByVal list As Companies.CompanyList)
            Me.List = list
        End Sub

        ''' <summary>
        ''' Ignores sortCriteria and returns the found companies in their stored order, where the
        ''' host sorts them by the criteria.
        ''' </summary>
        Public Function GetCompanies(ByVal sortCriteria As Object) As Companies.CompanyList Implements Companies.ICompanySource.GetCompanies
            Return List
        End Function
    End Class
End Namespace
