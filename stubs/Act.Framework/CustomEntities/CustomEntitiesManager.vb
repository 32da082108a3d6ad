' Stand-in for the host's custom tables manager (ActFramework.CustomEntities): the custom tables of
' the stand-in database, listed in TBL_CUSTOMENTITY (NAME, DISPLAYNAME, PARENT, DESCRIPTION), each
' with its records in the table CUST_<NAME>.
Namespace Act.Framework.CustomEntities
    ''' <summary>
    ''' Keeps custom tables as rows of TBL_CUSTOMENTITY in Framework.Store, and each read of List
    ''' adds that table or any missing column of its four text columns, so every method finds them.
    ''' Creating a table also adds its record table, keyed by a Guid ID. Deleting one drops that
    ''' table and its field definitions. GetCustomEntityDescriptor and the duplicate-name check
    ''' compare names ignoring case.
    ''' </summary>
    Public Class CustomEntitiesManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        Private ReadOnly Property List As DataTable
            Get
                Dim t = Framework.Store.Table("TBL_CUSTOMENTITY")
                If t Is Nothing Then
                    t = Framework.Store.Tables.Tables.Add("TBL_CUSTOMENTITY")
                    t.Columns.Add("ID", GetType(Guid))
                    t.PrimaryKey = {t.Columns("ID")}
                End If
                For Each c In {"NAME", "DISPLAYNAME", "PARENT", "DESCRIPTION"}
                    If Not t.Columns.Contains(c) Then t.Columns.Add(c, GetType(String))
                Next
                Return t
            End Get
        End Property

        Private Shared Function Descriptor(ByVal row As DataRow) As CustomEntityDescriptor
            Return New CustomEntityDescriptor(CStr(row("NAME")), CStr(row("DISPLAYNAME")), "CUST_" & CStr(row("NAME")))
        End Function

        ''' <summary>The custom table of that name; Nothing when there is none.</summary>
        Public Function GetCustomEntityDescriptor(ByVal name As String) As CustomEntityDescriptor
            Return GetCustomSubEntities().FirstOrDefault(Function(d) String.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetCustomSubEntities() As CustomEntityDescriptor()
            Return List.Rows.Cast(Of DataRow)().Select(AddressOf Descriptor).ToArray()
        End Function

        ''' <summary>Adds a custom table whose records belong to the parent kind; it throws when the name is taken.</summary>
        Public Function CreateCustomSubEntity(ByVal name As String, ByVal displayName As String, ByVal parent As ParentEntity, ByVal showInDetailView As Boolean, ByVal description As String) As CustomEntityDescriptor
            Dim rows = List
            If rows.Rows.Cast(Of DataRow)().Any(Function(r) String.Equals(CStr(r("NAME")), name, StringComparison.OrdinalIgnoreCase)) Then Throw New ArgumentException("A custom table named " & name & " exists already.")
            Dim row = rows.NewRow()
            row("ID") = Guid.NewGuid() : row("NAME") = name : row("DISPLAYNAME") = displayName
            row("PARENT") = parent.ToString() : row("DESCRIPTION") = description
            rows.Rows.Add(row)
            Dim ced = Descriptor(row)
            Dim table = Framework.Store.Tables.Tables.Add(ced.TableName)
            table.Columns.Add("ID", GetType(Guid))
            table.PrimaryKey = {table.Columns("ID")}
            Return ced
        End Function

        ''' <summary>Removes the custom table, its fields and its records.</summary>
        Public Sub DeleteCustomEntity(ByVal entity As CustomEntityDescriptor)
            Dim rows = List
            Dim row = rows.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) CStr(r("NAME")) = entity.Name)
            If row Is Nothing Then Throw New ArgumentException("No custom table named " & entity.Name & ".")
            row.Delete()
            rows.AcceptChanges()
            Framework.Store.Fields.RemoveAll(Function(f) f.TableName = entity.TableName)
            If Framework.Store.Tables.Tables.Contains(entity.TableName) Then Framework.Store.Tables.Tables.Remove(entity.TableName)
        End Sub

        Public Function GetSubEntityManager(Of T As CustomSubEntity)(ByVal entity As CustomEntityDescriptor) As CustomSubEntityManager(Of T)
            Return New CustomSubEntityManager(Of T)(Framework, entity)
        End Function
    End Class
End Namespace
