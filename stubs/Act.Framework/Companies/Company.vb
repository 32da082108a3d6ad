' Stand-in for the host's Act.Framework.Companies.Company: one row of TBL_COMPANY in the stand-in database.
Namespace Act.Framework.Companies
    Public Class Company
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public Property Name As String
            Get
                Return Text("NAME")
            End Get
            Set(ByVal value As String)
                SetColumn("NAME", value)
            End Set
        End Property

        ''' <summary>The contacts of the company (their COMPANYID).</summary>
        ''' <summary>The parent company of a division (PARENTID), Guid.Empty for a top-level company.</summary>
        Public ReadOnly Property ParentID As Guid
            Get
                Return If(Text("PARENTID") = "", Guid.Empty, New Guid(Text("PARENTID")))
            End Get
        End Property

        ''' <summary>0 for a top-level company, 1 for its divisions, and so on.</summary>
        Public ReadOnly Property HierarchyLevel As Integer
            Get
                Dim level = 0
                Dim parent = Row.Table.Rows.Find(ParentID)
                While parent IsNot Nothing
                    level += 1
                    parent = If(parent("PARENTID") IsNot DBNull.Value AndAlso CStr(parent("PARENTID")) <> "", Row.Table.Rows.Find(New Guid(CStr(parent("PARENTID")))), Nothing)
                End While
                Return level
            End Get
        End Property

        Public ReadOnly Property HasSubCompanies As Boolean
            Get
                Return Row.Table.Columns.Contains("PARENTID") AndAlso Row.Table.Rows.Cast(Of DataRow)().Any(Function(r) String.Equals(r("PARENTID").ToString(), ID.ToString(), StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ''' <summary>Links the contacts to the company (their COMPANYID and company name).</summary>
        Public Sub AppendStaticContacts(ByVal contacts As Contacts.ContactList)
            For Each c In contacts
                c.SetColumn("COMPANYID", ID.ToString())
                c.SetColumn("COMPANYNAME", Name)
            Next
        End Sub

        ''' <summary>The company's contacts become exactly these.</summary>
        Public Sub SetStaticContacts(ByVal contacts As Contacts.ContactList)
            For Each c In GetContacts(Nothing).Where(Function(x) Not contacts.Any(Function(y) y.ID = x.ID))
                c.SetColumn("COMPANYID", "")
            Next
            AppendStaticContacts(contacts)
        End Sub

        Public Function GetContacts(ByVal sortCriteria As Object) As Contacts.ContactList
            Return New Contacts.ContactList(From r In Framework.Store.Table("TBL_CONTACT").Rows.Cast(Of DataRow)() Where String.Equals(r("COMPANYID").ToString(), ID.ToString(), StringComparison.OrdinalIgnoreCase) Select New Contacts.Contact(Framework, r))
        End Function
    End Class
End Namespace
