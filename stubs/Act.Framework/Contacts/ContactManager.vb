' Stand-in for the host's Act.Framework.Contacts.ContactManager: reads the contact records of the stand-in
' database (TBL_CONTACT).
Namespace Act.Framework.Contacts
    Public Class ContactManager
        Inherits MutableEntities.MutableEntityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new contact, stored by its Update.</summary>
        Public Function CreateContact() As Contact
            Return New Contact(Framework, Framework.Store.NewRecordRow("TBL_CONTACT"))
        End Function

        ''' <summary>Relates two contacts, each in its role (a row of CONTACT_CONTACT: CONTACTID1, CONTACTID2,
        ''' CONTACT1_ROLE, CONTACT2_ROLE).</summary>
        Public Sub RelateContacts(ByVal contact1 As Contact, ByVal role1 As String, ByVal contact2 As Contact, ByVal role2 As String)
            Dim table = If(Framework.Store.Table("CONTACT_CONTACT"), Framework.Store.Tables.Tables.Add("CONTACT_CONTACT"))
            For Each column In {"CONTACTID1", "CONTACTID2", "CONTACT1_ROLE", "CONTACT2_ROLE"}
                If Not table.Columns.Contains(column) Then table.Columns.Add(column, GetType(String))
            Next
            Dim row = table.NewRow()
            row("CONTACTID1") = contact1.ID.ToString() : row("CONTACTID2") = contact2.ID.ToString()
            row("CONTACT1_ROLE") = role1 : row("CONTACT2_ROLE") = role2
            table.Rows.Add(row)
        End Sub

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetContacts(ByVal sortCriteria As Object) As ContactList
            Return New ContactList(From r In Framework.Store.Table("TBL_CONTACT").Rows.Cast(Of DataRow)() Select New Contact(Framework, r))
        End Function

        ''' <summary>The records with these IDs, each once, in the order of the IDs (unknown IDs are skipped).</summary>
        Public Function GetContactsByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As ContactList
            Dim table = Framework.Store.Table("TBL_CONTACT")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New ContactList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Contact(Framework, r))
        End Function

        ''' <summary>The contacts linked to these companies (their COMPANYID), sorted.</summary>
        Public Function GetContactsFromCompanies(ByVal companyIds As Guid(), ByVal sortCriteria As Object) As ContactList
            Dim ids = If(companyIds, {}).Select(Function(g) g.ToString()).ToList()
            Dim rows = Framework.Store.Table("TBL_CONTACT").Rows.Cast(Of DataRow)().Where(Function(r) r.Table.Columns.Contains("COMPANYID") AndAlso ids.Contains(r("COMPANYID").ToString(), StringComparer.OrdinalIgnoreCase))
            Return New ContactList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Contact(Framework, r))
        End Function

        Public Function GetContactsFromCompanies(ByVal companies As Companies.CompanyList, ByVal sortCriteria As Object) As ContactList
            Return GetContactsFromCompanies(companies.Select(Function(c) c.ID).ToArray(), sortCriteria)
        End Function

        Public Function GetContactsFromGroups(ByVal groups As Groups.GroupList, ByVal sortCriteria As Object) As ContactList
            Return GetContactsFromGroups(groups.Select(Function(g) g.ID).ToArray(), sortCriteria)
        End Function

        ''' <summary>The static members of these groups, each once, sorted.</summary>
        Public Function GetContactsFromGroups(ByVal groupIds As Guid(), ByVal sortCriteria As Object) As ContactList
            Dim groups = New Groups.GroupManager(Framework).GetGroupsByID(Nothing, groupIds)
            Return GetContactsByID(sortCriteria, groups.SelectMany(Function(g) g.GetContacts(Nothing)).Select(Function(c) c.ID).ToArray())
        End Function

        ''' <summary>The contacts of an opportunity (TBL_OPPORTUNITY_CONTACT), sorted.</summary>
        Public Function GetContactsFromOpportunity(ByVal opportunityId As Guid, ByVal sortCriteria As Object) As ContactList
            Return GetContactsByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_CONTACT", "OPPORTUNITYID", opportunityId, "CONTACTID"))
        End Function

        ''' <summary>The company fields copied to the linked contacts' fields.</summary>
        Public Function GetLinkedCompanyContactFieldsMap() As CompanyContactMapItem()
            Dim table = Framework.Store.Table("TBL_COMPANY_CONTACT_MAP")
            If table Is Nothing Then Return {}
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) New CompanyContactMapItem(r("COMPANYFIELD").ToString(), r("CONTACTFIELD").ToString())).ToArray()
        End Function

        Public Function GetContactAsContactList(ByVal contact As Contact) As ContactList
            Return New ContactList({contact})
        End Function

        ''' <summary>The field of the contact records with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetContactFieldDescriptor(ByVal name As String, Optional ByVal isName As Object = False) As ContactFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            ' A display name after the record type ("Contact.Title"), as GetFieldDescriptor takes it.
            If fd Is Nothing AndAlso name.StartsWith("Contact.") Then fd = GetFieldDescriptor(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_CONTACT", Nothing, New ContactFieldDescriptor(fd))
        End Function

        ''' <summary>The fields of the contact records whose type is one of the types (every field when none are given).</summary>
        Public Function GetContactFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ContactFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_CONTACT", types).Select(Function(f) New ContactFieldDescriptor(f)).ToArray()
        End Function

        ''' <summary>The fields of these records whose type is one of the types (every field when none are given).</summary>
        Public Overrides Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_CONTACT", types).ToArray()
        End Function

        ''' <summary>The field of these records with this name ("TABLE.COLUMN") or display name, also after
        ''' the record type ("Contact.Title"); Nothing when none.</summary>
        Public Overrides Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
            Dim shown = If(name.StartsWith("Contact."), name.Substring(8), name)
            Dim fd = Framework.Store.FieldsOf("TBL_CONTACT", Nothing).FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, shown, StringComparison.OrdinalIgnoreCase))
            Return If(fd Is Nothing, Nothing, New ContactFieldDescriptor(fd))
        End Function

        ''' <summary>The field that names the record manager (the user who owns a record); Nothing when the records have none.</summary>
        Public Overrides Function GetRecordManagerFieldDescriptor() As ComponentModel.DBFieldDescriptor
            Return Framework.Store.FieldsOf("TBL_CONTACT", Nothing).FirstOrDefault(Function(f) f.DisplayName = "Record Manager")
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
