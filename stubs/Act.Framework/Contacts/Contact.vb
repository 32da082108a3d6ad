' Stand-in for the host's Act.Framework.Contacts.Contact: one row of TBL_CONTACT in the stand-in database.
Namespace Act.Framework.Contacts
    Public Class Contact
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public ReadOnly Property FullName As String
            Get
                Return Text("FULLNAME")
            End Get
        End Property

        Public ReadOnly Property FirstName As String
            Get
                Return Text("FIRSTNAME")
            End Get
        End Property

        Public ReadOnly Property LastName As String
            Get
                Return Text("LASTNAME")
            End Get
        End Property

        Public ReadOnly Property Company As String
            Get
                Return Text("COMPANYNAME")
            End Get
        End Property

        ''' <summary>The contact's e-mail address (its EMAIL).</summary>
        Public ReadOnly Property ValidEmailAddress As String
            Get
                Return Text("EMAIL")
            End Get
        End Property

        ''' <summary>Stores the contact; a new one is added to the database.</summary>
        Public Overrides Sub Update()
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            MyBase.Update()
        End Sub

        ''' <summary>Links the contact to a company (its COMPANYID and COMPANYNAME).</summary>
        Public Sub SetCompanyLink(ByVal company As Companies.Company)
            SetColumn("COMPANYID", company.ID.ToString())
            SetColumn("COMPANYNAME", company.Name)
        End Sub

        ''' <summary>The ID of the company the contact is linked to (its COMPANYID), Guid.Empty if none.</summary>
        Public ReadOnly Property CompanyID As Guid
            Get
                Dim id As Guid
                Return If(Row.Table.Columns.Contains("COMPANYID") AndAlso Guid.TryParse(Row("COMPANYID").ToString(), id), id, Guid.Empty)
            End Get
        End Property
    End Class
End Namespace
