' Stand-in for the host's Act.Framework.Companies.CompanyList: records of TBL_COMPANY in the stand-in database.
Namespace Act.Framework.Companies
    Public Class CompanyList
        Inherits MutableEntities.MutableEntityList(Of Company)

        Friend Sub New(ByVal items As IEnumerable(Of Company))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
