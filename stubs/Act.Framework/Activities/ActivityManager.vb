' Stand-in for the host's Act.Framework.Activities.ActivityManager (ActFramework.Activities): reads
' the activities of the stand-in database (TBL_ACTIVITY).
Namespace Act.Framework.Activities
    Public Class ActivityManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>A new activity for the logged-on user; Update schedules it.</summary>
        Public Function CreateActivity() As ActivityTemplate
            Return New ActivityTemplate With {.Framework = Framework, .Organizer = New CalendarDelegates.CalendarDelegateGrantor(Framework.CurrentUser), .StartTime = Now, .EndTime = Now}
        End Function

        ''' <summary>The fields of the activities (their names are the activity's properties, StartTime ...).</summary>
        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_ACTIVITY", Nothing).ToArray()
        End Function

        ''' <summary>The types of the data file's "Activity Types" pick list, IDs from 1 (the stand-in has
        ''' no inactive types, so includeInactive changes nothing).</summary>
        Public Function GetActivityTypes(Optional ByVal includeInactive As Boolean = True) As ActivityType()
            Dim list = Framework.Store.PickLists.FirstOrDefault(Function(p) p.Name = "Activity Types")
            If list Is Nothing Then Return {}
            Return list.Items.Select(Function(name, i) New ActivityType(name, i + 1)).ToArray()
        End Function

        ''' <summary>The type of that name; Nothing when there is none.</summary>
        Public Function GetActivityType(ByVal name As String) As ActivityType
            Return GetActivityTypes().FirstOrDefault(Function(t) String.Equals(t.Name, Trim(name), StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The type with that number; Nothing when there is none.</summary>
        Public Function GetActivityType(ByVal id As Integer) As ActivityType
            Return GetActivityTypes().FirstOrDefault(Function(t) t.ActivityTypeId = id)
        End Function

        ''' <summary>The host's priorities, Low (0), Medium (1) and High (2).</summary>
        Public Function GetActivityPriorities(ByVal includeInactive As Boolean) As ActivityPriority()
            Return {"Low", "Medium", "High"}.Select(Function(name, i) New ActivityPriority(name, i)).ToArray()
        End Function

        Public Function GetActivityPriority(ByVal id As Integer) As ActivityPriority
            Return GetActivityPriorities(True).FirstOrDefault(Function(p) p.Id = id)
        End Function

        Public Function GetActivityPriority(ByVal name As String) As ActivityPriority
            Return GetActivityPriorities(True).FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Every scheduled activity from start to the end of the end date, in the data file's order.</summary>
        Public Function GetActivities(ByVal start As Date, ByVal [end] As Date) As ActivityList
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            If table Is Nothing Then Return New ActivityList({})
            Return New ActivityList(From r In table.Rows.Cast(Of DataRow)() Select a = New Activity(r) With {.Framework = Framework} Where a.OccurTime >= start AndAlso a.OccurTime < [end].Date.AddDays(1))
        End Function

        ''' <summary>Every scheduled activity that meets every filter, in the sort's order (the data file's without one).</summary>
        Public Function GetActivities(ByVal filters As IActivityFilterCriteria(), ByVal sort As ActivitySortCriteria) As ActivityList
            Return Query(sort, filters, Nothing, Guid.Empty, Date.MinValue, Date.MaxValue, FirstInstanceRestriction.firFirstOccurrences)
        End Function

        Public Function GetActivitiesForContact(ByVal sort As ActivitySortCriteria, ByVal filters As IActivityFilterCriteria(), ByVal contact As Contacts.Contact, ByVal restriction As FirstInstanceRestriction) As ActivityList
            Return Query(sort, filters, "CONTACTID", contact.ID, Date.MinValue, Date.MaxValue, restriction)
        End Function

        ''' <summary>The activities linked to the company (COMPANYID) from start to the end of the end date;
        ''' the stand-in links activities to a record directly, so includeRelated changes nothing.</summary>
        Public Function GetActivitiesForCompany(ByVal sort As ActivitySortCriteria, ByVal filters As IActivityFilterCriteria(), ByVal company As Companies.Company, ByVal start As Date, ByVal [end] As Date, ByVal restriction As FirstInstanceRestriction, ByVal includeRelated As Boolean) As ActivityList
            Return Query(sort, filters, "COMPANYID", company.ID, start, [end], restriction)
        End Function

        Public Function GetActivitiesForGroups(ByVal sort As ActivitySortCriteria, ByVal filters As IActivityFilterCriteria(), ByVal group As Groups.Group, ByVal start As Date, ByVal [end] As Date, ByVal restriction As FirstInstanceRestriction, ByVal includeRelated As Boolean) As ActivityList
            Return Query(sort, filters, "GROUPID", group.ID, start, [end], restriction)
        End Function

        Public Function GetActivitiesForOpportunities(ByVal sort As ActivitySortCriteria, ByVal filters As IActivityFilterCriteria(), ByVal opportunity As Opportunities.Opportunity, ByVal start As Date, ByVal [end] As Date, ByVal restriction As FirstInstanceRestriction, ByVal includeRelated As Boolean) As ActivityList
            Return Query(sort, filters, "OPPORTUNITYID", opportunity.ID, start, [end], restriction)
        End Function

        ''' <summary>The activities linked to a record (any, for no column) that fall in the dates and meet every filter,
        ''' without the cleared ones for UndoneOnly, in the sort's order.</summary>
        Private Function Query(ByVal sort As ActivitySortCriteria, ByVal filters As IActivityFilterCriteria(), ByVal column As String, ByVal id As Guid, ByVal start As Date, ByVal [end] As Date, ByVal restriction As FirstInstanceRestriction) As ActivityList
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            If table Is Nothing Then Return New ActivityList({})
            Dim until = If([end] = Date.MaxValue, [end], [end].Date.AddDays(1))
            Dim found = From r In table.Rows.Cast(Of DataRow)() Select a = New Activity(r) With {.Framework = Framework}
                        Where (column Is Nothing OrElse a.IsFor(column, id)) AndAlso a.OccurTime >= start AndAlso (a.OccurTime < until OrElse until = Date.MaxValue) _
                            AndAlso Not (restriction = FirstInstanceRestriction.UndoneOnly AndAlso a.IsCleared) _
                            AndAlso (filters Is Nothing OrElse filters.All(Function(f) f Is Nothing OrElse f.Matches(a)))
            If sort IsNot Nothing Then
                found = If(sort.Direction = System.ComponentModel.ListSortDirection.Descending, found.OrderByDescending(Function(a) sort.Field.GetValue(a)), found.OrderBy(Function(a) sort.Field.GetValue(a)))
            End If
            Return New ActivityList(found)
        End Function

        ''' <summary>The activities scheduled with the contact, in the data file's order.</summary>
        Public Function GetActivitiesForContact(ByVal contact As Contacts.Contact, ByVal sortCriteria As Object) As ActivityList
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            If table Is Nothing OrElse contact Is Nothing Then Return New ActivityList({})
            Return New ActivityList(From r In table.Rows.Cast(Of DataRow)() Where String.Equals(r("CONTACTID").ToString(), contact.ID.ToString(), StringComparison.OrdinalIgnoreCase) Select New Activity(r) With {.Framework = Framework})
        End Function
    End Class
End Namespace
