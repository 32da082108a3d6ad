' Stand-in for the host's Act.Framework.Groups.GroupManager: reads the group records of the stand-in
' database (TBL_GROUP).
Namespace Act.Framework.Groups
    Public Class GroupManager
        Inherits MutableEntities.MutableEntityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new group, stored by its Update.</summary>
        Public Function CreateGroup() As Group
            Return New Group(Framework, Framework.Store.NewRecordRow("TBL_GROUP"))
        End Function

        ''' <summary>The record as a list of one.</summary>
        Public Function GetGroupAsGroupList(ByVal record As Group) As GroupList
            Return New GroupList({record})
        End Function

        ''' <summary>Every record; the sort order is the data file's.</summary>
        Public Function GetGroups(ByVal sortCriteria As Object) As GroupList
            Return New GroupList(From r In StandInStore.Sorted(Framework.Store.Table("TBL_GROUP").Rows.Cast(Of DataRow)(), sortCriteria) Select New Group(Framework, r))
        End Function

        ''' <summary>The records that meet every filter criterion, sorted.</summary>
        Public Function GetGroups(ByVal sortCriteria As Object, ByVal filters As IFilterCriteria()) As GroupList
            Return New GroupList(GetGroups(sortCriteria).Where(Function(g) If(filters, {}).All(Function(f) f Is Nothing OrElse f.Matches(g))))
        End Function

        ''' <summary>The tagged groups of a list, sorted.</summary>
        Public Function GetTaggedGroups(ByVal sortCriteria As Object, ByVal list As GroupList) As GroupList
            Return GetGroupsByID(sortCriteria, list.TaggedItems.Select(Function(g) g.ID).ToArray())
        End Function

        ''' <summary>The groups that are no subgroup of another.</summary>
        Public Function GetTopLevelGroups(ByVal sortCriteria As Object) As GroupList
            Return New GroupList(GetGroups(sortCriteria).Where(Function(g) g.ParentID = Guid.Empty))
        End Function

        ''' <summary>The subgroups of a group.</summary>
        Public Function GetSubGroups(ByVal group As Group, ByVal sortCriteria As Object) As GroupList
            Return New GroupList(GetGroups(sortCriteria).Where(Function(g) g.ParentID = group.ID))
        End Function

        ''' <summary>The records with these IDs, in the order of the IDs (unknown IDs are skipped).</summary>
        Public Function GetGroupsByID(ByVal sortCriteria As Object, ByVal ParamArray ids As Guid()) As GroupList
            Dim table = Framework.Store.Table("TBL_GROUP")
            Dim rows = From id In If(ids, {}).Distinct() Let r = table.Rows.Find(id) Where r IsNot Nothing Select r
            Return New GroupList(From r In StandInStore.Sorted(rows.ToList(), sortCriteria) Select New Group(Framework, r))
        End Function

        ''' <summary>The groups a contact is a static member of (TBL_GROUP_CONTACT), sorted.</summary>
        Public Function GetGroupsByStaticContact(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As GroupList
            Return GetGroupsByID(sortCriteria, Framework.Store.Linked("TBL_GROUP_CONTACT", "CONTACTID", contact.ID, "GROUPID"))
        End Function

        ''' <summary>The groups whose query takes the contact in: the stand-in holds no query-based groups.</summary>
        Public Function GetContactDynamicGroupMembership(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As GroupList
            Return New GroupList(New Group() {})
        End Function

        ''' <summary>The groups an opportunity is linked to (TBL_OPPORTUNITY_GROUP), sorted.</summary>
        Public Function GetGroupsByStaticOpportunity(ByVal opportunity As Opportunities.Opportunity, ByVal sortCriteria As Object) As GroupList
            Return GetGroupsByID(sortCriteria, Framework.Store.Linked("TBL_OPPORTUNITY_GROUP", "OPPORTUNITYID", opportunity.ID, "GROUPID"))
        End Function

        ''' <summary>A field of the group records by real name (TBL_GROUP.NAME) or display name.</summary>
        Public Function GetGroupFieldDescriptor(ByVal name As String, Optional ByVal isName As Object = False) As GroupFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_GROUP", Nothing, New GroupFieldDescriptor(fd))
        End Function

        ''' <summary>The fields of the group records whose type is one of the types (every field when none are given).</summary>
        Public Function GetGroupFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As GroupFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_GROUP", types).Select(Function(f) New GroupFieldDescriptor(f)).ToArray()
        End Function

        ''' <summary>The fields of these records whose type is one of the types (every field when none are given).</summary>
        Public Overrides Function GetFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_GROUP", types).ToArray()
        End Function

        ''' <summary>The field of these records with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Overrides Function GetFieldDescriptor(ByVal name As String, Optional ByVal isName As Boolean = False) As ComponentModel.DBFieldDescriptor
            Dim fd = Framework.Store.Field(name)
            Return If(fd Is Nothing OrElse fd.TableName <> "TBL_GROUP", Nothing, New GroupFieldDescriptor(fd))
        End Function

        ''' <summary>The field that names the record manager (the user who owns a record); Nothing when the records have none.</summary>
        Public Overrides Function GetRecordManagerFieldDescriptor() As ComponentModel.DBFieldDescriptor
            Return Framework.Store.FieldsOf("TBL_GROUP", Nothing).FirstOrDefault(Function(f) f.DisplayName = "Record Manager")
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
