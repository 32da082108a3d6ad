' Stand-in for the host's Act.Framework.Groups.Group: one row of TBL_GROUP in the stand-in database.
Namespace Act.Framework.Groups
    Public Class Group
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public Property Name As String
            Get
                Return Text("NAME")
            End Get
            Set(ByVal value As String)
                SetColumn("NAME", value)
            End Set
        End Property

        ''' <summary>Where the record stands: the state of its row (new, stored, changed...).</summary>
        Public ReadOnly Property State As Integer
            Get
                Return CInt(Row.RowState)
            End Get
        End Property

        ''' <summary>The group's static opportunities become exactly these (TBL_OPPORTUNITY_GROUP).</summary>
        Public Sub SetStaticOpportunities(ByVal opportunities As Opportunities.OpportunityList)
            For Each o In Framework.Opportunities.GetOpportunitiesByGroup(ID)
                o.UpdateGroups(Nothing, {ID})
            Next
            For Each o In opportunities
                o.UpdateGroups({ID}, Nothing)
            Next
        End Sub

        ''' <summary>The parent group (PARENTID), Guid.Empty for a top-level group.</summary>
        Public ReadOnly Property ParentID As Guid
            Get
                Return If(Text("PARENTID") = "", Guid.Empty, New Guid(Text("PARENTID")))
            End Get
        End Property

        ''' <summary>0 for a top-level group, 1 for its subgroups, and so on.</summary>
        Public ReadOnly Property HierarchyLevel As Integer
            Get
                Dim level = 0
                Dim parent = Row.Table.Rows.Find(ParentID)
                While parent IsNot Nothing
                    level += 1
                    parent = If(parent.Table.Columns.Contains("PARENTID") AndAlso parent("PARENTID") IsNot DBNull.Value, Row.Table.Rows.Find(New Guid(CStr(parent("PARENTID")))), Nothing)
                End While
                Return level
            End Get
        End Property

        Public ReadOnly Property HasSubGroups As Boolean
            Get
                Return Row.Table.Columns.Contains("PARENTID") AndAlso Row.Table.Rows.Cast(Of DataRow)().Any(Function(r) String.Equals(r("PARENTID").ToString(), ID.ToString(), StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ''' <summary>The static members: rows of TBL_GROUP_CONTACT (GROUPID, CONTACTID).</summary>
        Private Function Members() As IEnumerable(Of DataRow)
            Dim table = Framework.Store.Table("TBL_GROUP_CONTACT")
            If table Is Nothing Then
                table = Framework.Store.Tables.Tables.Add("TBL_GROUP_CONTACT")
                table.Columns.Add("ID", GetType(Guid))
                table.PrimaryKey = {table.Columns("ID")}
            End If
            For Each col In {"GROUPID", "CONTACTID"}
                If Not table.Columns.Contains(col) Then table.Columns.Add(col, GetType(String))
            Next
            Return table.Rows.Cast(Of DataRow)().Where(Function(r) New Guid(CStr(r("GROUPID"))) = ID).ToList()
        End Function

        Public Function GetContacts(ByVal sortCriteria As Object) As Contacts.ContactList
            Dim ids = Members().Select(Function(r) New Guid(CStr(r("CONTACTID")))).ToArray()
            Return New Contacts.ContactManager(Framework).GetContactsByID(sortCriteria, ids)
        End Function

        ''' <summary>The static members (the stand-in's groups have no others).</summary>
        Public Function GetStaticContacts(ByVal sortCriteria As Object) As Contacts.ContactList
            Return GetContacts(sortCriteria)
        End Function

        Public Sub AppendStaticContacts(ByVal contacts As Contacts.ContactList)
            Dim current = GetContacts(Nothing)
            Dim table = Framework.Store.Table("TBL_GROUP_CONTACT")
            For Each contactID In contacts.Where(Function(x) Not current.Contains(x)).Select(Function(x) x.ID).Distinct().ToList()
                Dim r = table.NewRow()
                r("ID") = Guid.NewGuid() : r("GROUPID") = ID.ToString() : r("CONTACTID") = contactID.ToString()
                table.Rows.Add(r)
            Next
        End Sub

        ''' <summary>The static members become exactly these contacts.</summary>
        Public Sub SetStaticContacts(ByVal contacts As Contacts.ContactList)
            ClearStaticContacts()
            AppendStaticContacts(contacts)
        End Sub

        Public Sub ClearStaticContacts()
            For Each r In Members()
                r.Delete()
            Next
            Framework.Store.Table("TBL_GROUP_CONTACT").AcceptChanges()
        End Sub
    End Class
End Namespace
