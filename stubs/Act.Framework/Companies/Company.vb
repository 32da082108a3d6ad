' Stand-in for the host's Act.Framework.Companies.Company: one row of TBL_COMPANY in the stand-in database.
Namespace Act.Framework.Companies
    Public Class Company
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Text("NAME")
            End Get
        End Property

        ''' <summary>The contacts of the company (their COMPANYID).</summary>
        Public Function GetContacts(ByVal sortCriteria As Object) As Contacts.ContactList
            Return New Contacts.ContactList(From r In Framework.Store.Table("TBL_CONTACT").Rows.Cast(Of DataRow)() Where String.Equals(r("COMPANYID").ToString(), ID.ToString(), StringComparison.OrdinalIgnoreCase) Select New Contacts.Contact(Framework, r))
        End Function
    End Class
End Namespace
