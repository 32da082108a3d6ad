' Stand-in for the host's Act.Framework.Companies.CompanyManager: reads the company records of the stand-in
' database (TBL_COMPANY).
Namespace Act.Framework.Companies
    Public Class CompanyManager
        Inherits MutableEntities.MutableEntityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new company, stored by its Update.</summary>
        Public Function CreateCompany() As Company
            Return New Company(Framework, Framework.Store.NewRecordRow("TBL_COMPANY"))
        End Function

        ''' <summary>The record as a list of one.</summary>
        Public Function GetCompanyAsCompanyList(ByVal record As Company) As CompanyList
            Return New CompanyList({record})
        End Function

        ''' <summary>Every record, in the order of the sort criteria (else the data file's).</summary>
        Public Function GetCompanies(ByVal sortCriteria As Object) As CompanyList
            Return New CompanyList(From r In StandInStore.Sorted(Framework.Store.Table("TBL_COMPANY").Rows.Cast(Of DataRow)(), sortCriteria) Select New Company(Framework, r))
        End Function

        ''' <summary>The field of the company records with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetCompanyFieldDescriptor(ByVal name As String, Optional ByVal isName As Object = False) As CompanyFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_COMPANY", Nothing, New CompanyFieldDescriptor(fd))
        End Function

        ''' <summary>The fields of the company records whose type is one of the types (every field when none are given).</summary>
        Public Function GetCompanyFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As CompanyFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_COMPANY", types).Select(Function(f) New CompanyFieldDescriptor(f)).ToArray()
        End Function

        ''' <summary>The tagged companies of a list, sorted.</summary>
        Public Function GetTaggedCompanies(ByVal sortCriteria As Object, ByVal list As CompanyList) As CompanyList
            Return GetCompaniesByID(sortCriteria, list.TaggedItems.Select(Function(c) c.ID).ToArray())
        End Function

        ''' <summary>The companies that are no division of another.</summary>
        Public Function GetTopLevelCompanies(ByVal sortCriteria As Object) As CompanyList
            Return New CompanyList(GetCompanies(sortCriteria).Where(Function(c) c.ParentID = Guid.Empty))
        End Function

        ''' <summary>The divisions of a company.</summary>
        Public Function GetSubCompanies(ByVal company As Company, ByVal sortCriteria As Object, Optional ByVal filter As Object = Nothing) As CompanyList
            Return New CompanyList(GetCompanies(sortCriteria).Where(Function(c) c.ParentID = company.ID))
        End Function

        ''' <summary>The companies a contact is linked to (its COMPANYID).</summary>
        Public Function GetCompaniesByStaticContact(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As CompanyList
            Return GetCompaniesByID(sortCriteria, {contact.CompanyID})
        End Function

        ''' <summary>The companies an opportunity is linked to (TBL_OPPORTUNITY_COMPANY), sorted.</summary>
        Public Function GetCompaniesByStaticOpportunity(ByVal opportunity As Opportunities.Opportunity, ByVal sortCriteria As Object) As CompanyList
            Return GetCompaniesByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_COMPANY", "OPPORTUNITYID", opportunity.ID, "COMPANYID"))
        End Function

        ''' <summary>The records with these IDs, in the order of the sort criteria (else of the IDs).</summary>
        Public Function GetCompaniesByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As CompanyList
            Dim table = Framework.Store.Table("TBL_COMPANY")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New CompanyList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Company(Framework, r))
        End Function

        ''' <summary>The fields of these records whose type is one of the types (every field when none are given).</summary>
        Public Overrides Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_COMPANY", types).ToArray()
        End Function

        ''' <summary>The field of these records with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Overrides Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_COMPANY", Nothing, New CompanyFieldDescriptor(fd))
        End Function

        ''' <summary>The field that names the record manager (the user who owns a record); Nothing when the records have none.</summary>
        Public Overrides Function GetRecordManagerFieldDescriptor() As ComponentModel.DBFieldDescriptor
            Return Framework.Store.FieldsOf("TBL_COMPANY", Nothing).FirstOrDefault(Function(f) f.DisplayName = "Record Manager")
        End Function

        ''' <summary>The users a record's access can be given to.</summary>
        Public Function GetAccessors() As MutableEntities.Accessor()
            Return MutableEntities.Accessor.All(Framework)
        End Function

        ''' <summary>Limits the record to these users.</summary>
        Public Sub SetAccessors(ByVal record As MutableEntities.MutableEntity, ByVal accessors As MutableEntities.Accessor())
            MutableEntities.Accessor.SetAccessors(record, accessors)
        End Sub

        ''' <summary>Opens the record to all users.</summary>
        Public Sub SetAccessorAllUsers(ByVal record As MutableEntities.MutableEntity)
            MutableEntities.Accessor.SetAccessors(record, {})
        End Sub
    End Class
End Namespace
