' Stand-in for the host's Act.Framework.Activities.Activity: a scheduled activity, one row of
' TBL_ACTIVITY in the stand-in database (ID, CONTACTID, REGARDING, LEADMINUTES: the alarm's lead
' time in minutes, -1 for none).
Namespace Act.Framework.Activities
    Public Class Activity
        Friend ReadOnly Row As DataRow
        Friend Framework As ActFramework

        Friend Sub New(ByVal row As DataRow)
            Me.Row = row
        End Sub

        ''' <summary>Stores the changes; the stand-in keeps them in memory.</summary>
        Public Sub Update()
            Row.AcceptChanges()
        End Sub

        ''' <summary>The colour of its banner in the calendar (BANNERCOLOR, an ARGB number; empty when not set).</summary>
        Public Property BannerColor As System.Drawing.Color
            Get
                Return If(Row.Table.Columns.Contains("BANNERCOLOR") AndAlso Row("BANNERCOLOR") IsNot DBNull.Value, System.Drawing.Color.FromArgb(CInt(Row("BANNERCOLOR"))), System.Drawing.Color.Empty)
            End Get
            Set(ByVal value As System.Drawing.Color)
                If Not Row.Table.Columns.Contains("BANNERCOLOR") Then Row.Table.Columns.Add("BANNERCOLOR", GetType(String))
                Row("BANNERCOLOR") = value.ToArgb().ToString()
            End Set
        End Property

        ''' <summary>Its priority (the Priority field), Nothing when not set.</summary>
        Public Property Priority As ActivityPriority
            Get
                Return If(Row.Table.Columns.Contains("Priority"), Framework?.Activities.GetActivityPriority(Row("Priority").ToString()), Nothing)
            End Get
            Set(ByVal value As ActivityPriority)
                SetColumn("Priority", value?.Name)
            End Set
        End Property

        Private Sub SetColumn(ByVal column As String, ByVal value As String)
            If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, GetType(String))
            Row(column) = If(value, CObj(DBNull.Value))
        End Sub

        ''' <summary>The user whose calendar holds it (ORGANIZERID).</summary>
        Public Property Organizer As CalendarDelegates.CalendarDelegateGrantor
            Get
                Dim id = If(Row.Table.Columns.Contains("ORGANIZERID"), Row("ORGANIZERID").ToString(), "")
                Dim user = Framework?.Store.Users.FirstOrDefault(Function(u) u.ID.ToString() = id)
                Return If(user Is Nothing, Nothing, New CalendarDelegates.CalendarDelegateGrantor(user))
            End Get
            Set(ByVal value As CalendarDelegates.CalendarDelegateGrantor)
                SetColumn("ORGANIZERID", value?.User.ID.ToString())
            End Set
        End Property

        ''' <summary>The user who scheduled it (CREATEUSERID).</summary>
        Public Sub SetCreateUserID(ByVal id As Guid)
            SetColumn("CREATEUSERID", id.ToString())
        End Sub

        ''' <summary>Whether an alarm rings before it (a lead time, LEADMINUTES, of 0 or more).</summary>
        Public Property IsAlarmed As Boolean
            Get
                Return LeadMinutes >= 0
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    LeadMinutes = -1
                ElseIf LeadMinutes < 0 Then
                    LeadMinutes = 0
                End If
            End Set
        End Property

        Public ReadOnly Property ActivityId As Guid
            Get
                Return CType(Row("ID"), Guid)
            End Get
        End Property

        ''' <summary>When it takes place (its start time).</summary>
        Public ReadOnly Property OccurTime As Date
            Get
                Return If(Row.Table.Columns.Contains("StartTime") AndAlso Row("StartTime") IsNot DBNull.Value, CDate(Row("StartTime")), Date.MinValue)
            End Get
        End Property

        ''' <summary>The type's ID in the data file's "Activity Types" pick list (0: none).</summary>
        Public ReadOnly Property ActivityTypeId As Integer
            Get
                Dim type = If(Row.Table.Columns.Contains("Type"), Row("Type").ToString(), "")
                Return If(Framework?.Activities.GetActivityTypes().FirstOrDefault(Function(t) t.Name = type)?.ActivityTypeId, 0)
            End Get
        End Property

        ''' <summary>The name of the user it is scheduled for (its organizer, ORGANIZERID).</summary>
        Public ReadOnly Property ScheduledFor As String
            Get
                Dim id = If(Row.Table.Columns.Contains("ORGANIZERID"), Row("ORGANIZERID").ToString(), "")
                Return If(Framework?.Store.Users.FirstOrDefault(Function(u) u.ID.ToString() = id)?.DisplayName, "")
            End Get
        End Property

        ''' <summary>The status number of the data file (STATUS, 0 when not set).</summary>
        Public ReadOnly Property Status As Integer
            Get
                Return If(Row.Table.Columns.Contains("STATUS") AndAlso Row("STATUS") IsNot DBNull.Value, CInt(Row("STATUS")), 0)
            End Get
        End Property

        ''' <summary>Done (cleared) already: CLEARED is true; set, it marks it done or not.</summary>
        Public Property IsCleared As Boolean
            Get
                Return Row.Table.Columns.Contains("CLEARED") AndAlso String.Equals(Row("CLEARED").ToString(), "true", StringComparison.OrdinalIgnoreCase)
            End Get
            Set(ByVal value As Boolean)
                If Not Row.Table.Columns.Contains("CLEARED") Then Row.Table.Columns.Add("CLEARED", GetType(String))
                Row("CLEARED") = If(value, "true", "false")
            End Set
        End Property

        ''' <summary>Private to its scheduler: ISPRIVATE is true.</summary>
        Public ReadOnly Property IsPrivate As Boolean
            Get
                Return Row.Table.Columns.Contains("ISPRIVATE") AndAlso String.Equals(Row("ISPRIVATE").ToString(), "true", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>The record (contact, company, group, opportunity) it is linked to by that ID column.</summary>
        Friend Function IsFor(ByVal column As String, ByVal id As Guid) As Boolean
            Return Row.Table.Columns.Contains(column) AndAlso String.Equals(Row(column).ToString(), id.ToString(), StringComparison.OrdinalIgnoreCase)
        End Function

        Public Property Regarding As String
            Get
                Return If(Row.Table.Columns.Contains("REGARDING"), Row("REGARDING").ToString(), "")
            End Get
            Set(ByVal value As String)
                SetColumn("REGARDING", value)
            End Set
        End Property

        Public Property LeadMinutes As Integer
            Get
                Return If(Row.Table.Columns.Contains("LEADMINUTES") AndAlso Row("LEADMINUTES") IsNot DBNull.Value, CInt(Row("LEADMINUTES")), -1)
            End Get
            Set(ByVal value As Integer)
                If Not Row.Table.Columns.Contains("LEADMINUTES") Then Row.Table.Columns.Add("LEADMINUTES", GetType(String))
                Row("LEADMINUTES") = value.ToString()
            End Set
        End Property

        ''' <summary>When it starts and ends (StartTime, EndTime); Update keeps what is set.</summary>
        Public Property StartTime As Date
            Get
                Return OccurTime
            End Get
            Set(ByVal value As Date)
                Row("StartTime") = value.ToString("s")
            End Set
        End Property

        Public Property EndTime As Date
            Get
                Return If(Row.Table.Columns.Contains("EndTime") AndAlso Row("EndTime") IsNot DBNull.Value, CDate(Row("EndTime")), OccurTime)
            End Get
            Set(ByVal value As Date)
                If Not Row.Table.Columns.Contains("EndTime") Then Row.Table.Columns.Add("EndTime", GetType(String))
                Row("EndTime") = value.ToString("s")
            End Set
        End Property

        ''' <summary>When this occurrence ends (its end time).</summary>
        Public ReadOnly Property OccurEndTime As Date
            Get
                Return EndTime
            End Get
        End Property

        ''' <summary>An activity with no time of day (TIMELESS is true).</summary>
        Public Property IsTimeless As Boolean
            Get
                Return Row.Table.Columns.Contains("TIMELESS") AndAlso String.Equals(Row("TIMELESS").ToString(), "true", StringComparison.OrdinalIgnoreCase)
            End Get
            Set(ByVal value As Boolean)
                SetColumn("TIMELESS", If(value, "true", "false"))
            End Set
        End Property

        ''' <summary>The names of its type and priority ("" when it has none).</summary>
        Public ReadOnly Property TypeName As String
            Get
                Return If(Type?.Name, "")
            End Get
        End Property

        Public ReadOnly Property PriorityName As String
            Get
                Return If(Priority?.Name, "")
            End Get
        End Property

        ''' <summary>The resources it books (RESOURCES, names separated by ";").</summary>
        Public ReadOnly Property Resources As String()
            Get
                Return If(Row.Table.Columns.Contains("RESOURCES"), Row("RESOURCES").ToString(), "").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            End Get
        End Property

        ''' <summary>The user whose calendar holds it (its organizer), and the user who scheduled it
        ''' (CREATEUSERID; its organizer when not set).</summary>
        Public ReadOnly Property AccessorName As String
            Get
                Return ScheduledFor
            End Get
        End Property

        Public ReadOnly Property ScheduledBy As String
            Get
                Dim id = If(Row.Table.Columns.Contains("CREATEUSERID"), Row("CREATEUSERID").ToString(), "")
                If id = "" Then Return ScheduledFor
                Return If(Framework?.Store.Users.FirstOrDefault(Function(u) u.ID.ToString() = id)?.DisplayName, "")
            End Get
        End Property

        ''' <summary>How many contacts it is scheduled with.</summary>
        Public ReadOnly Property ContactCount As Integer
            Get
                Return GetContacts().Length
            End Get
        End Property

        ''' <summary>Its duration in ticks (end less start).</summary>
        Public ReadOnly Property DurationValue As Long
            Get
                Return (EndTime - StartTime).Ticks
            End Get
        End Property

        ''' <summary>An occurrence of a recurring series (RECURRING is true), and how many the series holds (RECURCOUNT, 0 when not set).</summary>
        Public ReadOnly Property IsRecurringEvent As Boolean
            Get
                Return Row.Table.Columns.Contains("RECURRING") AndAlso String.Equals(Row("RECURRING").ToString(), "true", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public ReadOnly Property RecurCount As Integer
            Get
                Return If(Row.Table.Columns.Contains("RECURCOUNT") AndAlso Row("RECURCOUNT") IsNot DBNull.Value, CInt(Row("RECURCOUNT")), 0)
            End Get
        End Property

        ''' <summary>Where it takes place and its details (Location, Details).</summary>
        Public Property Location As String
            Get
                Return If(Row.Table.Columns.Contains("Location"), Row("Location").ToString(), "")
            End Get
            Set(ByVal value As String)
                If Not Row.Table.Columns.Contains("Location") Then Row.Table.Columns.Add("Location", GetType(String))
                Row("Location") = value
            End Set
        End Property

        Public Property Details As String
            Get
                Return If(Row.Table.Columns.Contains("Details"), Row("Details").ToString(), "")
            End Get
            Set(ByVal value As String)
                If Not Row.Table.Columns.Contains("Details") Then Row.Table.Columns.Add("Details", GetType(String))
                Row("Details") = value
            End Set
        End Property

        ''' <summary>The contact it is scheduled with (CONTACTID), none when it has none.</summary>
        Public Function GetContacts() As Contacts.Contact()
            Return Linked("CONTACTID", "TBL_CONTACT").Select(Function(r) New Contacts.Contact(Framework, r)).ToArray()
        End Function

        ''' <summary>Its type; Nothing when it has none.</summary>
        Public Property Type As ActivityType
            Get
                Return Framework?.Activities.GetActivityType(ActivityTypeId)
            End Get
            Set(ByVal value As ActivityType)
                SetColumn("Type", value?.Name)
            End Set
        End Property

        ''' <summary>The contacts it is scheduled with, by their keys.</summary>
        Public ReadOnly Property ActivityContacts As List(Of ActivityContact)
            Get
                Return GetContacts().Select(Function(c) New ActivityContact(c.ID, c.Company)).ToList()
            End Get
        End Property

        ''' <summary>The company, group and opportunity it is linked to (COMPANYID, GROUPID, OPPORTUNITYID).</summary>
        Public Function GetCompanies() As Companies.CompanyList
            Return New Companies.CompanyList(Linked("COMPANYID", "TBL_COMPANY").Select(Function(r) New Companies.Company(Framework, r)))
        End Function

        Public Function GetGroups() As Groups.GroupList
            Return New Groups.GroupList(Linked("GROUPID", "TBL_GROUP").Select(Function(r) New Groups.Group(Framework, r)))
        End Function

        Public Function GetOpportunities() As Opportunities.OpportunityList
            Return New Opportunities.OpportunityList(Linked("OPPORTUNITYID", "TBL_OPPORTUNITY").Select(Function(r) New Opportunities.Opportunity(Framework, r)))
        End Function

        Private Function Linked(ByVal column As String, ByVal table As String) As DataRow()
            Dim id = If(Row.Table.Columns.Contains(column), Row(column).ToString(), "")
            Dim found = If(id = "" OrElse Framework Is Nothing, Nothing, Framework.Store.Table(table).Rows.Find(New Guid(id)))
            Return If(found Is Nothing, {}, {found})
        End Function

        ''' <summary>Marks it done (CLEARED), as the host's clear dialogs do.</summary>
        Public Sub Clear()
            If Not Row.Table.Columns.Contains("CLEARED") Then Row.Table.Columns.Add("CLEARED", GetType(String))
            Row("CLEARED") = "true"
        End Sub
    End Class
End Namespace
