' Stand-in for the host's Act.Framework.Notes.Note: one row of TBL_NOTE (REGARDING: its text). It is
' linked to its records by CONTACTID, COMPANYID, GROUPID and OPPORTUNITYID, each holding the IDs of
' that kind separated by ";".
Namespace Act.Framework.Notes
    Public Class Note
        Private ReadOnly Framework As ActFramework
        Friend ReadOnly Row As DataRow

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            Me.Framework = framework : Me.Row = row
        End Sub

        Public ReadOnly Property ID As Guid
            Get
                Return CType(Row("ID"), Guid)
            End Get
        End Property

        Public Property NoteText As String
            Get
                Return If(Row.Table.Columns.Contains("REGARDING") AndAlso Not IsDBNull(Row("REGARDING")), CStr(Row("REGARDING")), "")
            End Get
            Set(ByVal value As String)
                SetColumn("REGARDING", value)
            End Set
        End Property

        Private Sub SetColumn(ByVal column As String, ByVal value As String)
            If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, GetType(String))
            Row(column) = value
        End Sub

        ''' <summary>The IDs the note holds in one link column.</summary>
        Friend Function Links(ByVal column As String) As List(Of String)
            If Not Row.Table.Columns.Contains(column) OrElse IsDBNull(Row(column)) Then Return New List(Of String)
            Return CStr(Row(column)).Split(";"c).Where(Function(s) s <> "").ToList()
        End Function

        Friend Sub SetLinks(ByVal column As String, ByVal ids As IEnumerable(Of String))
            If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, GetType(String))
            Row(column) = String.Join(";", ids)
        End Sub

        ''' <summary>Its date and time (NOTE_DATE, NOTE_TIME).</summary>
        Public Property DisplayDate As Date
            Get
                Dim d = If(IsDBNull(Row("NOTE_DATE")), Date.MinValue, CDate(Row("NOTE_DATE")))
                Return If(Row.Table.Columns.Contains("NOTE_TIME") AndAlso Not IsDBNull(Row("NOTE_TIME")), d.Date + TimeSpan.Parse(CStr(Row("NOTE_TIME"))), d)
            End Get
            Set(ByVal value As Date)
                Row("NOTE_DATE") = value.Date
                SetColumn("NOTE_TIME", value.ToString("HH:mm"))
            End Set
        End Property

        ''' <summary>When it was written (CREATE_DATE), else its date.</summary>
        Public ReadOnly Property CreateDate As Date
            Get
                Return If(Row.Table.Columns.Contains("CREATE_DATE") AndAlso Not IsDBNull(Row("CREATE_DATE")), CDate(Row("CREATE_DATE")), DisplayDate)
            End Get
        End Property

        ''' <summary>The user named its record manager (RECORD_MANAGER).</summary>
        Public Property ManageUserID As Guid
            Get
                Dim manager = If(Row.Table.Columns.Contains("RECORD_MANAGER") AndAlso Not IsDBNull(Row("RECORD_MANAGER")), CStr(Row("RECORD_MANAGER")), "")
                Return If(Framework.Store.Users.FirstOrDefault(Function(u) u.DisplayName = manager)?.ID, Guid.Empty)
            End Get
            Set(ByVal value As Guid)
                SetColumn("RECORD_MANAGER", Framework.Store.Users.FirstOrDefault(Function(u) u.ID = value)?.DisplayName)
            End Set
        End Property

        ''' <summary>The user who wrote it (CREATEUSERID); its record manager where not set.</summary>
        Public Property CreateUserID As Guid
            Get
                Dim id As Guid
                Return If(Row.Table.Columns.Contains("CREATEUSERID") AndAlso Guid.TryParse(Row("CREATEUSERID").ToString(), id), id, ManageUserID)
            End Get
            Set(ByVal value As Guid)
                SetColumn("CREATEUSERID", value.ToString())
            End Set
        End Property

        ''' <summary>The contacts, companies and groups the note is linked to; setting one links the note to those only.</summary>
        Public Property ContactList As Contacts.ContactList
            Get
                Return Framework.Contacts.GetContactsByID(Nothing, Links("CONTACTID").Select(Function(s) New Guid(s)).ToArray())
            End Get
            Set(ByVal value As Contacts.ContactList)
                SetLinks("CONTACTID", value.Select(Function(c) c.ID.ToString()))
            End Set
        End Property

        Public Property CompanyList As Companies.CompanyList
            Get
                Return Framework.Companies.GetCompaniesByID(Nothing, Links("COMPANYID").Select(Function(s) New Guid(s)).ToArray())
            End Get
            Set(ByVal value As Companies.CompanyList)
                SetLinks("COMPANYID", value.Select(Function(c) c.ID.ToString()))
            End Set
        End Property

        Public Property GroupList As Groups.GroupList
            Get
                Return Framework.Groups.GetGroupsByID(Nothing, Links("GROUPID").Select(Function(s) New Guid(s)).ToArray())
            End Get
            Set(ByVal value As Groups.GroupList)
                SetLinks("GROUPID", value.Select(Function(g) g.ID.ToString()))
            End Set
        End Property

        ''' <summary>Stores the note; a new one is added to TBL_NOTE.</summary>
        Public Sub Update()
            ' In this stub, Update only adds a new note's row to the in-memory TBL_NOTE table and
            ' accepts the row's changes, while the host's Note.Update writes the note to the
            ' host's database.
            If Row.RowState = DataRowState.Detached Then Row.Table.Rows.Add(Row)
            Row.AcceptChanges()
        End Sub

        Public ReadOnly Property ContactCount As Integer
            Get
                Return Links("CONTACTID").Count
            End Get
        End Property

        Public ReadOnly Property GroupCount As Integer
            Get
                Return Links("GROUPID").Count
            End Get
        End Property

        Public ReadOnly Property CompanyCount As Integer
            Get
                Return Links("COMPANYID").Count
            End Get
        End Property

        ''' <summary>The opportunities the note is linked to; setting it links the note to those only.</summary>
        Public Property OpportunityList As Opportunities.OpportunityList
            Get
                Return Framework.Opportunities.GetOpportunitiesByID(Nothing, Links("OPPORTUNITYID").Select(Function(s) New Guid(s)).ToArray())
            End Get
            Set(ByVal value As Opportunities.OpportunityList)
                SetLinks("OPPORTUNITYID", value.Select(Function(o) o.ID.ToString()))
            End Set
        End Property

        ''' <summary>The file attached to it (ATTACHMENT, ATTACHMENT_NAME), Nothing when none.</summary>
        Public Property Attachment As SupplementalFiles.Attachment
            Get
                If Not Row.Table.Columns.Contains("ATTACHMENT") OrElse IsDBNull(Row("ATTACHMENT")) Then Return Nothing
                Return New SupplementalFiles.Attachment(CStr(Row("ATTACHMENT")), CStr(Row("ATTACHMENT_NAME")))
            End Get
            Set(ByVal value As SupplementalFiles.Attachment)
                For Each column In {"ATTACHMENT", "ATTACHMENT_NAME"}
                    If Not Row.Table.Columns.Contains(column) Then Row.Table.Columns.Add(column, GetType(String))
                Next
                Row("ATTACHMENT") = value.FileName
                Row("ATTACHMENT_NAME") = value.DisplayName
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return NoteText
        End Function
    End Class
End Namespace
