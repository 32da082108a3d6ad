' Stand-in for the host's history manager (ActFramework.Histories): the histories of the stand-in
' database (TBL_HISTORY) and their fields.
Namespace Act.Framework.Histories
    Public Class HistoryManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The history types (results) of each activity type, in the order offered, each with its own number.</summary>
        Public Shared Function GetHistoryTypes() As HistoryType()
            Return {New HistoryType("Call Attempted", "Call", id:=2), New HistoryType("Call Completed", "Call", True, 1), New HistoryType("Call Left Message", "Call", id:=3),
                    New HistoryType("Call Received", "Call", id:=4), New HistoryType("Meeting Held", "Meeting", True, 6), New HistoryType("Meeting Not Held", "Meeting", id:=5),
                    New HistoryType("To-do Done", "To-do", True, 7), New HistoryType("To-do Not Done", "To-do", id:=8),
                    New HistoryType("E-mail Sent", id:=16), New HistoryType("E-mail Not Sent", id:=17)}
        End Function

        ''' <summary>The results of an activity type (the stand-in has no inactive ones).</summary>
        Public Function GetHistoryTypes(ByVal type As Activities.ActivityType, ByVal includeInactive As Boolean) As HistoryType()
            Return GetHistoryTypes().Where(Function(t) type IsNot Nothing AndAlso t.ActivityTypeName = type.Name).ToArray()
        End Function

        ''' <summary>Every result (the stand-in has no inactive or system kinds to leave out).</summary>
        Public Function GetHistoryTypes(ByVal includeInactive As Boolean, ByVal includeSystem As Boolean) As HistoryType()
            Return GetHistoryTypes()
        End Function

        Public Function GetHistoryTypes(ByVal type As Activities.ActivityType) As HistoryType()
            Return GetHistoryTypes(type, False)
        End Function

        ''' <summary>Every result (the stand-in has no inactive, system or custom kinds to leave out).</summary>
        Public Function GetHistoryTypes(ByVal includeInactive As Boolean, ByVal includeSystem As Boolean, ByVal includeCustom As Boolean) As HistoryType()
            Return GetHistoryTypes()
        End Function

        ''' <summary>The history type of that name; Nothing when there is none.</summary>
        Public Function GetHistoryType(ByVal name As String) As HistoryType
            Return GetHistoryTypes().FirstOrDefault(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A new history, stored by its Update.</summary>
        Public Function CreateHistory() As History
            Return New History(Framework)
        End Function

        ''' <summary>The histories of a record (TBL_HISTORY rows whose CONTACTID, COMPANYID, GROUPID or
        ''' OPPORTUNITYID is its ID) that meet every criterion of the filter, in the sort's order.</summary>
        Public Function GetHistories(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal filter As Object, ByVal includePrivate As Boolean) As HistoryList
            Dim list As New HistoryList()
            Dim rows = Framework.Store.Table("TBL_HISTORY").Rows.Cast(Of DataRow)().Where(Function(row) {"CONTACTID", "COMPANYID", "GROUPID", "OPPORTUNITYID"}.Any(Function(c) row.Table.Columns.Contains(c) AndAlso Not IsDBNull(row(c)) AndAlso row(c).ToString() = record.ID.ToString()))
            For Each row In StandInStore.Sorted(rows.ToList(), sortCriteria)
                Dim h As New History(Framework, row)
                If Meets(filter, h) Then list.Add(h)
            Next
            Return list
        End Function

        Public Function GetHistories(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal filter As IFilterCriteria()) As HistoryList
            Return GetHistories(sortCriteria, record, filter, True)
        End Function

        ''' <summary>Whether a record meets every criterion of a filter (an array of IFilterCriteria, empty
        ''' slots and Nothing meeting all).</summary>
        Friend Shared Function Meets(ByVal filter As Object, ByVal record As Object) As Boolean
            Return Not TypeOf filter Is IEnumerable(Of IFilterCriteria) OrElse CType(filter, IEnumerable(Of IFilterCriteria)).All(Function(f) f Is Nothing OrElse f.Matches(record))
        End Function

        ''' <summary>The histories of a company or group; the stand-in keeps no sub-records' histories apart.</summary>
        Public Function GetHistories(ByVal sortCriteria As Object, ByVal record As MutableEntities.MutableEntity, ByVal aggregation As ComponentModel.AggregationType, ByVal filter As Object, ByVal includePrivate As Boolean) As HistoryList
            Return GetHistories(sortCriteria, record, filter, includePrivate)
        End Function

        ''' <summary>Deletes a stored history (its row of TBL_HISTORY).</summary>
        Public Sub DeleteHistory(ByVal history As History)
            Dim table = Framework.Store.Table("TBL_HISTORY")
            table.Rows.Cast(Of DataRow)().Where(Function(r) CType(r("ID"), Guid) = history.ID).ToList().ForEach(Sub(r) table.Rows.Remove(r))
        End Sub

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return Framework.Store.FieldsOf("TBL_HISTORY", Nothing).ToArray()
        End Function

        ''' <summary>The history field with this name ("TABLE.COLUMN") or display name; Nothing when none.</summary>
        Public Function GetFieldDescriptor(ByVal name As String) As ComponentModel.DBFieldDescriptor
            Return GetFieldDescriptors().FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A new history of a contact (stored by its Update), with a document attached or none.</summary>
        Public Function CreateHistory(ByVal contact As Contacts.Contact, ByVal activityId As Guid, ByVal type As HistoryType, ByVal isPrivate As Boolean, ByVal startTime As Date, ByVal endTime As Date, ByVal regarding As String, ByVal details As String, Optional ByVal attachment As SupplementalFiles.Attachment = Nothing) As History
            Return New History(Framework) With {.ContactList = New Contacts.ContactList({contact}), .ActivityClearedId = activityId, .HistoryType = type, .IsPrivate = isPrivate,
                .StartTime = startTime, .EndTime = endTime, .Regarding = regarding, .Details = details, .Attachment = attachment, .ManageUserID = Framework.CurrentUser.ID}
        End Function

        ''' <summary>A new history of contacts (stored by its Update), linked to opportunities or none.</summary>
        Public Function CreateHistory(ByVal contacts As Contacts.ContactList, ByVal opportunities As Opportunities.OpportunityList, ByVal activityId As Guid, ByVal type As HistoryType, ByVal isPrivate As Boolean, ByVal startTime As Date, ByVal endTime As Date, ByVal regarding As String, ByVal details As String) As History
            Return New History(Framework) With {.ContactList = contacts, .OpportunityList = opportunities, .ActivityClearedId = activityId, .HistoryType = type, .IsPrivate = isPrivate,
                .StartTime = startTime, .EndTime = endTime, .Regarding = regarding, .Details = details, .ManageUserID = Framework.CurrentUser.ID}
        End Function
    End Class
End Namespace
