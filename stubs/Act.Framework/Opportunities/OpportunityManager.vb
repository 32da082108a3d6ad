' Stand-in for the host's Act.Framework.Opportunities.OpportunityManager: reads the opportunity records of the stand-in
' database (TBL_OPPORTUNITY).
Namespace Act.Framework.Opportunities
    Public Class OpportunityManager
        Inherits MutableEntities.MutableEntityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new opportunity at the first stage of the first sales process, stored by its Update.</summary>
        Public Function CreateOpportunity() As Opportunity
            Dim opp As New Opportunity(Framework, Framework.Store.NewRecordRow("TBL_OPPORTUNITY"))
            Dim first = New StageManager(Framework).Processes.FirstOrDefault()?.Stages.FirstOrDefault()
            If first IsNot Nothing Then opp.Stage = first
            Return opp
        End Function

        ''' <summary>The record as a list of one.</summary>
        Public Function GetOpportunityAsOpportunityList(ByVal record As Opportunity) As OpportunityList
            Return New OpportunityList({record})
        End Function

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetOpportunities(ByVal sortCriteria As Object) As OpportunityList
            Return New OpportunityList(From r In Framework.Store.Table("TBL_OPPORTUNITY").Rows.Cast(Of DataRow)() Select New Opportunity(Framework, r))
        End Function

        ''' <summary>The field of the opportunity records with this name ("TABLE.COLUMN") or display
        ''' name, also after the record type ("Opportunity.Name"); Nothing when none.</summary>
        Public Function GetOpportunityFieldDescriptor(ByVal name As String, Optional ByVal isName As Object = False) As OpportunityFieldDescriptor
            Dim shown = If(name.StartsWith("Opportunity."), name.Substring(12), name)
            Dim fd = Framework.Store.FieldsOf("TBL_OPPORTUNITY", Nothing).FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, shown, StringComparison.OrdinalIgnoreCase))
            Return If(fd Is Nothing, Nothing, New OpportunityFieldDescriptor(fd))
        End Function

        ''' <summary>The records with these IDs, in the order of the sort criteria (else of the IDs).</summary>
        Public Function GetOpportunitiesByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As OpportunityList
            Dim table = Framework.Store.Table("TBL_OPPORTUNITY")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New OpportunityList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Opportunity(Framework, r))
        End Function

        ''' <summary>The opportunities of a contact (TBL_OPPORTUNITY_CONTACT), a company
        ''' (TBL_OPPORTUNITY_COMPANY) or a group (TBL_OPPORTUNITY_GROUP), sorted.</summary>
        Public Function GetOpportunitiesByContact(ByVal contactId As Guid, ByVal sortCriteria As Object) As OpportunityList
            Return GetOpportunitiesByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_CONTACT", "CONTACTID", contactId, "OPPORTUNITYID"))
        End Function

        Public Function GetOpportunitiesByCompany(ByVal companyId As Guid, ByVal sortCriteria As Object) As OpportunityList
            Return GetOpportunitiesByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_COMPANY", "COMPANYID", companyId, "OPPORTUNITYID"))
        End Function

        Public Function GetOpportunitiesByGroup(ByVal groupId As Guid, ByVal sortCriteria As Object) As OpportunityList
            Return GetOpportunitiesByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_GROUP", "GROUPID", groupId, "OPPORTUNITYID"))
        End Function

        ''' <summary>The fields of the opportunity records whose type is one of the types (every field when none are given).</summary>
        Public Function GetOpportunityFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As OpportunityFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_OPPORTUNITY", types).Select(Function(f) New OpportunityFieldDescriptor(f)).ToArray()
        End Function

        ''' <summary>The fields of these records whose type is one of the types (every field when none are given).</summary>
        Public Overrides Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_OPPORTUNITY", types).ToArray()
        End Function

        ''' <summary>The field holding an opportunity's sales process.</summary>
        Public Function GetProcessFieldDescriptor() As ComponentModel.DBFieldDescriptor
            Return GetFieldDescriptor("TBL_OPPORTUNITY.PROCESS")
        End Function

        ''' <summary>The field holding an opportunity's stage (within its process).</summary>
        Public Function GetStageFieldDescriptor(ByVal withProcess As Boolean) As ComponentModel.DBFieldDescriptor
            Return GetFieldDescriptor("TBL_OPPORTUNITY.STAGE")
        End Function

        ''' <summary>The field of these records with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Overrides Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_OPPORTUNITY", Nothing, fd)
        End Function

        ''' <summary>The field that names the record manager (the user who owns a record); Nothing when the records have none.</summary>
        Public Overrides Function GetRecordManagerFieldDescriptor() As ComponentModel.DBFieldDescriptor
            Return Framework.Store.FieldsOf("TBL_OPPORTUNITY", Nothing).FirstOrDefault(Function(f) f.DisplayName = "Record Manager")
        End Function

        ''' <summary>The opportunities that meet every filter criterion.</summary>
        Public Function GetOpportunities(ByVal sortCriteria As Object, ByVal criteria As IFilterCriteria()) As OpportunityList
            Return New OpportunityList(GetOpportunities(sortCriteria).Where(Function(o) If(criteria, {}).All(Function(c) c Is Nothing OrElse c.Matches(o))))
        End Function

        ''' <summary>The same with a filter (the stand-in's lists are not filtered).</summary>
        Public Function GetOpportunitiesByContact(ByVal contactId As Guid, ByVal sortCriteria As Object, ByVal filter As Object) As OpportunityList
            Return GetOpportunitiesByContact(contactId, sortCriteria)
        End Function

        Public Function GetOpportunitiesByCompany(ByVal companyId As Guid, ByVal sortCriteria As Object, ByVal filter As Object) As OpportunityList
            Return GetOpportunitiesByCompany(companyId, sortCriteria)
        End Function

        ''' <summary>The opportunities of a contact, company or group in the data file's order, and of a group with a filter (not applied).</summary>
        Public Function GetOpportunitiesByContact(ByVal contactId As Guid) As OpportunityList
            Return GetOpportunitiesByContact(contactId, Nothing)
        End Function

        Public Function GetOpportunitiesByCompany(ByVal companyId As Guid) As OpportunityList
            Return GetOpportunitiesByCompany(companyId, Nothing)
        End Function

        Public Function GetOpportunitiesByGroup(ByVal groupId As Guid) As OpportunityList
            Return GetOpportunitiesByGroup(groupId, Nothing)
        End Function

        Public Function GetOpportunitiesByGroup(ByVal groupId As Guid, ByVal sortCriteria As Object, ByVal filter As Object) As OpportunityList
            Return GetOpportunitiesByGroup(groupId, sortCriteria)
        End Function

        ''' <summary>The opportunities of the contacts of a company or a group, each once (the filter is not applied).</summary>
        Public Function GetOpportunitiesByCompanyContacts(ByVal company As Companies.Company, ByVal sortCriteria As Object, Optional ByVal filter As Object = Nothing) As OpportunityList
            Return GetOpportunitiesByContacts(company.GetContacts(Nothing), sortCriteria, filter)
        End Function

        Public Function GetOpportunitiesByGroupContacts(ByVal group As Groups.Group, ByVal sortCriteria As Object, Optional ByVal filter As Object = Nothing) As OpportunityList
            Return GetOpportunitiesByContacts(group.GetContacts(Nothing), sortCriteria, filter)
        End Function

        ''' <summary>The opportunities of any of the contacts, each once.</summary>
        Public Function GetOpportunitiesByContacts(ByVal contacts As Contacts.ContactList, ByVal sortCriteria As Object, ByVal filter As Object) As OpportunityList
            Return GetOpportunitiesByID(sortCriteria, contacts.SelectMany(Function(c) Framework.Store.Linked("TBL_OPPORTUNITY_CONTACT", "CONTACTID", c.ID, "OPPORTUNITYID")).ToArray())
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

        ''' <summary>The labels of the opportunity user fields USER1 to USER8: the display name the data file
        ''' gives the field, else "User1" to "User8".</summary>
        Public Function GetUserFieldLabels() As String()
            Return Enumerable.Range(1, 8).Select(Function(i) If(GetFieldDescriptor("TBL_OPPORTUNITY.USER" & i)?.DisplayName, "User" & i)).ToArray()
        End Function

        ''' <summary>The opportunities of a contact, sorted (the stand-in keeps no private ones apart).</summary>
        Public Function GetContactOpportunities(ByVal sortCriteria As Object, ByVal contact As Contacts.Contact, ByVal includePrivate As Boolean) As OpportunityList
            Return GetOpportunitiesByContact(contact.ID, sortCriteria)
        End Function

        ''' <summary>The same that meet every criterion of the filter.</summary>
        Public Function GetContactOpportunities(ByVal sortCriteria As Object, ByVal contact As Contacts.Contact, ByVal filter As IFilterCriteria(), ByVal includePrivate As Boolean) As OpportunityList
            Return New OpportunityList(GetOpportunitiesByContact(contact.ID, sortCriteria).Where(Function(o) Histories.HistoryManager.Meets(filter, o)))
        End Function
    End Class
End Namespace
