' Stand-in for the host's Act.Framework.Companies.CompanyManager: reads the company records of the stand-in
' database (TBL_COMPANY).
Namespace Act.Framework.Companies
    Public Class CompanyManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetCompanies(ByVal sortCriteria As Object) As CompanyList
            Return New CompanyList(From r In Framework.Store.Table("TBL_COMPANY").Rows.Cast(Of DataRow)() Select New Company(Framework, r))
        End Function
    End Class
End Namespace
