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

        Public Overrides Function ToString() As String
            Return NoteText
        End Function
    End Class
End Namespace
