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

        Public ReadOnly Property NoteText As String
            Get
                Return If(Row.Table.Columns.Contains("REGARDING") AndAlso Not IsDBNull(Row("REGARDING")), CStr(Row("REGARDING")), "")
            End Get
        End Property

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
        Public ReadOnly Property DisplayDate As Date
            Get
                Dim d = If(IsDBNull(Row("NOTE_DATE")), Date.MinValue, CDate(Row("NOTE_DATE")))
                Return If(Row.Table.Columns.Contains("NOTE_TIME") AndAlso Not IsDBNull(Row("NOTE_TIME")), d.Date + TimeSpan.Parse(CStr(Row("NOTE_TIME"))), d)
            End Get
        End Property

        ''' <summary>When it was written (CREATE_DATE), else its date.</summary>
        Public ReadOnly Property CreateDate As Date
            Get
                Return If(Row.Table.Columns.Contains("CREATE_DATE") AndAlso Not IsDBNull(Row("CREATE_DATE")), CDate(Row("CREATE_DATE")), DisplayDate)
            End Get
        End Property

        ''' <summary>The user named its record manager (RECORD_MANAGER).</summary>
        Public ReadOnly Property ManageUserID As Guid
            Get
                Dim manager = If(Row.Table.Columns.Contains("RECORD_MANAGER") AndAlso Not IsDBNull(Row("RECORD_MANAGER")), CStr(Row("RECORD_MANAGER")), "")
                Return If(Framework.Store.Users.FirstOrDefault(Function(u) u.DisplayName = manager)?.ID, Guid.Empty)
            End Get
        End Property

        ''' <summary>The user who wrote it: its record manager in the stand-in's data.</summary>
        Public ReadOnly Property CreateUserID As Guid
            Get
                Return ManageUserID
            End Get
        End Property

        Public ReadOnly Property ContactCount As Integer
            Get
                Return Links("CONTACTID").Count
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

        ''' <summary>Stores the changes; the stand-in keeps them in memory.</summary>
        Public Sub Update()
            Row.AcceptChanges()
        End Sub

        Public Overrides Function ToString() As String
            Return NoteText
        End Function
    End Class
End Namespace
