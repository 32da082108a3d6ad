' Stand-in for the host's Act.Framework.Activities.ActivityTemplate: a new activity being filled in
' before it is scheduled (Update adds it to TBL_ACTIVITY of the stand-in database).
Namespace Act.Framework.Activities
    Public Class ActivityTemplate
        Public Property Organizer As Object
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Type As Object
        Public Property Regarding As String
        Public Property Priority As Object
        Public Property BannerColor As System.Drawing.Color
        Public Property IsAlarmed As Boolean
        Public Property IsTimeless As Boolean
        Public Property LeadMinutes As Integer
        Public Property ActivitySeriesAppliedId As Guid
        Public ReadOnly Property ActivityContacts As New List(Of Contacts.Contact)
        Public ReadOnly Property Companies As New List(Of Object)
        Public ReadOnly Property Groups As New List(Of Object)
        Public ReadOnly Property Opportunities As New List(Of Object)

        Friend Framework As ActFramework

        ''' <summary>The name of the user it is scheduled for (its organizer).</summary>
        Public Overridable ReadOnly Property ScheduledFor As String
            Get
                Return If(Organizer?.ToString(), "")
            End Get
        End Property

        ''' <summary>Schedules the activity: a new row of TBL_ACTIVITY for its first contact (and first
        ''' company, group, opportunity), with its type, regarding, times, alarm (LEADMINUTES, -1: none), organizer and series.</summary>
        Public Overridable Sub Update()
            Dim table = Framework.Store.Table("TBL_ACTIVITY")
            Dim row = table.NewRow()
            Dim grantor = TryCast(Organizer, CalendarDelegates.CalendarDelegateGrantor)
            row("ID") = Guid.NewGuid()
            For Each v In {New KeyValuePair(Of String, Object)("CONTACTID", ActivityContacts.Select(Function(c) c.ID.ToString()).FirstOrDefault()),
                           New KeyValuePair(Of String, Object)("REGARDING", Regarding),
                           New KeyValuePair(Of String, Object)("Priority", Priority?.ToString()),
                           New KeyValuePair(Of String, Object)("BANNERCOLOR", If(BannerColor.IsEmpty, Nothing, BannerColor.ToArgb().ToString())),
                           New KeyValuePair(Of String, Object)("Type", Type?.ToString()),
                           New KeyValuePair(Of String, Object)("COMPANYID", Companies.OfType(Of MutableEntities.MutableEntity)().Select(Function(c) c.ID.ToString()).FirstOrDefault()),
                           New KeyValuePair(Of String, Object)("GROUPID", Groups.OfType(Of MutableEntities.MutableEntity)().Select(Function(g) g.ID.ToString()).FirstOrDefault()),
                           New KeyValuePair(Of String, Object)("OPPORTUNITYID", Opportunities.OfType(Of MutableEntities.MutableEntity)().Select(Function(o) o.ID.ToString()).FirstOrDefault()),
                           New KeyValuePair(Of String, Object)("STARTTIME", StartTime),
                           New KeyValuePair(Of String, Object)("ENDTIME", EndTime),
                           New KeyValuePair(Of String, Object)("LEADMINUTES", If(IsAlarmed, LeadMinutes, -1).ToString()),
                           New KeyValuePair(Of String, Object)("ORGANIZERID", If(grantor Is Nothing, Nothing, grantor.User.ID.ToString())),
                           New KeyValuePair(Of String, Object)("SERIESID", If(ActivitySeriesAppliedId = Guid.Empty, Nothing, ActivitySeriesAppliedId.ToString()))}
                If Not table.Columns.Contains(v.Key) Then table.Columns.Add(v.Key, If(v.Value Is Nothing, GetType(String), v.Value.GetType()))
                row(v.Key) = If(v.Value, DBNull.Value)
            Next
            table.Rows.Add(row)
        End Sub

        Public Sub SetCompanies(ByVal list As IEnumerable)
            Companies.Clear() : Companies.AddRange(list.Cast(Of Object)())
        End Sub

        Public Sub SetGroups(ByVal list As IEnumerable)
            Groups.Clear() : Groups.AddRange(list.Cast(Of Object)())
        End Sub

        Public Sub SetOpportunities(ByVal list As IEnumerable)
            Opportunities.Clear() : Opportunities.AddRange(list.Cast(Of Object)())
        End Sub
    End Class
End Namespace
