' Stand-in for the host's Act.Framework.Histories.History: a recorded history, one row of TBL_HISTORY
' once updated (CONTACTID, COMPANYID, GROUPID or OPPORTUNITYID: the first record of its list; TYPE: the
' activity type, RESULT: the history type, DURATION in minutes). The host's history dialog holds the one
' it edits (none for a new history).
Namespace Act.Framework.Histories
    Public Class History
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Public Property ContactList As Contacts.ContactList
        Public Property CompanyList As Companies.CompanyList
        Public Property GroupList As Groups.GroupList
        Public Property OpportunityList As Opportunities.OpportunityList
        Public Property HistoryType As HistoryType
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property ManageUserID As Guid
        Public Property CreateUserID As Guid
        Public Property Regarding As String
        Public Property Details As String
        ''' <summary>From its start to its end.</summary>
        Public ReadOnly Property Duration As TimeSpan
            Get
                Return EndTime - StartTime
            End Get
        End Property
        Public Property ID As Guid = Guid.NewGuid()
        Public Property IsPrivate As Boolean
        Public Property ActivityClearedId As Guid
        ''' <summary>The document attached (stored as ATTACHMENT, its file, and ATTACHMENT_NAME).</summary>
        Public Property Attachment As SupplementalFiles.Attachment
        ''' <summary>Its row of TBL_HISTORY once stored.</summary>
        Friend Row As DataRow

        ''' <summary>A stored history, read from its row of TBL_HISTORY.</summary>
        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            Me.Framework = framework : Me.Row = row
            ID = CType(row("ID"), Guid)
            Regarding = If(row.Table.Columns.Contains("REGARDING"), TryCast(row("REGARDING"), String), Nothing)
            Details = If(row.Table.Columns.Contains("DETAILS"), TryCast(row("DETAILS"), String), Nothing)
            If row.Table.Columns.Contains("RESULT") Then HistoryType = framework.Histories.GetHistoryType(TryCast(row("RESULT"), String))
            If row.Table.Columns.Contains("ATTACHMENT") AndAlso Not IsDBNull(row("ATTACHMENT")) Then Attachment = New SupplementalFiles.Attachment(CStr(row("ATTACHMENT")), CStr(row("ATTACHMENT_NAME")))
        End Sub

        ''' <summary>Stores the history: a new row of TBL_HISTORY.</summary>
        Public Sub Update()
            Dim table = Framework.Store.Table("TBL_HISTORY")
            Dim row = table.NewRow()
            row("ID") = ID
            Dim values As New Dictionary(Of String, Object) From {
                {"CONTACTID", ContactList?.FirstOrDefault()?.ID}, {"COMPANYID", CompanyList?.FirstOrDefault()?.ID},
                {"GROUPID", GroupList?.FirstOrDefault()?.ID}, {"OPPORTUNITYID", OpportunityList?.FirstOrDefault()?.ID},
                {"HISTORY_DATE", StartTime.Date}, {"HISTORY_TIME", StartTime.ToString("HH:mm")},
                {"TYPE", HistoryType?.ActivityTypeName}, {"RESULT", HistoryType?.Name}, {"REGARDING", Regarding}, {"DETAILS", Details},
                {"DURATION", CInt((EndTime - StartTime).TotalMinutes)},
                {"ATTACHMENT", Attachment?.FileName}, {"ATTACHMENT_NAME", Attachment?.DisplayName},
                {"RECORD_MANAGER", Framework.Store.Users.FirstOrDefault(Function(u) u.ID = ManageUserID)?.DisplayName}}
            For Each v In values.Where(Function(x) x.Value IsNot Nothing)
                If Not table.Columns.Contains(v.Key) Then table.Columns.Add(v.Key, GetType(String))
                row(v.Key) = If(table.Columns(v.Key).DataType Is GetType(String), v.Value.ToString(), Convert.ChangeType(v.Value, table.Columns(v.Key).DataType))
            Next
            table.Rows.Add(row)
        End Sub
    End Class
End Namespace
