' Part of the stand-in for the host's Act.Framework: the in-memory database. LogOn reads the data
' file (XML) into one DataTable per host table (TBL_CONTACT, TBL_COMPANY, ...); the managers and
' field descriptors read and change those rows. Nothing is written back to the file.
Namespace Act.Framework
    Friend Class StandInStore
        Friend ReadOnly Tables As New DataSet("ActDatabase")
        Friend ReadOnly Fields As New List(Of ComponentModel.DBFieldDescriptor)
        Friend ReadOnly Users As New List(Of Users.User)
        Friend ReadOnly PickLists As New List(Of PickLists.PickList)
        Friend Property DatabaseName As String
        Friend Property SerialNumber As String
        Friend Property SchemaVersion As String
        ''' <summary>Whether the database is a remote copy that synchronizes with a main one (the data file's Subscriber="true").</summary>
        Friend Property IsSubscriber As Boolean
        ''' <summary>The database server's connection string: the data file's Server (a name on this
        ''' machine), its database named as the file's.</summary>
        Friend Property ConnectionString As String
        Friend Property FilePath As String

        Private Shared ReadOnly OpenStores As New Dictionary(Of String, StandInStore)(StringComparer.OrdinalIgnoreCase)
        Private LogOns As Integer

        ''' <summary>The database of a file, one in memory for every logon to it (as the host's
        ''' frameworks share one server database) until the last logs off.</summary>
        Friend Shared Function Attach(ByVal path As String) As StandInStore
            SyncLock OpenStores
                Dim store As StandInStore = Nothing
                If Not OpenStores.TryGetValue(IO.Path.GetFullPath(path), store) Then
                    store = New StandInStore(path)
                    OpenStores(store.FilePath) = store
                End If
                store.LogOns += 1
                Return store
            End SyncLock
        End Function

        Friend Sub Detach()
            SyncLock OpenStores
                LogOns -= 1
                If LogOns <= 0 Then OpenStores.Remove(FilePath)
            End SyncLock
        End Sub

        Private Sub New(ByVal path As String)
            FilePath = IO.Path.GetFullPath(path)
            Dim doc = XDocument.Load(FilePath)
            Dim root = doc.Root
            DatabaseName = CStr(root.@Name)
            SerialNumber = CStr(root.@Serial)
            SchemaVersion = CStr(root.@SchemaVersion)
            IsSubscriber = root.@Subscriber = "true"
            ConnectionString = String.Format("Provider=SQLOLEDB;Data Source={0};Initial Catalog={1};Integrated Security=SSPI;Connect Timeout=3", root.@Server, DatabaseName)
            For Each f In root.<Fields>.<Field>
                Fields.Add(New ComponentModel.DBFieldDescriptor(f.@Table, f.@Column, f.@Display, f.@Type, f.@PickList) With {.Size = CInt(If(f.@Size, "0")), .PropertyName = f.@Name})
            Next
            For Each t In root.<Table>
                Dim table = Tables.Tables.Add(t.@Name)
                table.Columns.Add("ID", GetType(Guid))
                table.PrimaryKey = {table.Columns("ID")}
                For Each fd In Fields.Where(Function(x) x.TableName = table.TableName)
                    If Not table.Columns.Contains(fd.ColumnName) Then table.Columns.Add(fd.ColumnName, fd.ClrType)
                Next
                For Each r In t.<Row>
                    Dim row = table.NewRow()
                    For Each a In r.Attributes
                        If Not table.Columns.Contains(a.Name.LocalName) Then table.Columns.Add(a.Name.LocalName, GetType(String))
                        Dim col = table.Columns(a.Name.LocalName)
                        row(col) = If(col.DataType Is GetType(Guid), CObj(New Guid(a.Value)), Convert.ChangeType(a.Value, col.DataType, Globalization.CultureInfo.InvariantCulture))
                    Next
                    table.Rows.Add(row)
                Next
            Next
            For Each u In root.<Users>.<User>
                Users.Add(New Users.User(New Guid(u.@ID), u.@Logon, u.@Display, u.@Password, New Users.Role(u.@Role), If(u.@ContactID Is Nothing, Guid.Empty, New Guid(u.@ContactID))) With {.Status = If(u.@Status = "Inactive", Act.Framework.Users.UserStatus.Inactive, Act.Framework.Users.UserStatus.Active), .Store = Me})
            Next
            For Each p In root.<PickLists>.<PickList>
                PickLists.Add(New PickLists.PickList(p.@Name, p.<Item>.Select(Function(i) i.Value)))
            Next
        End Sub

        ''' <summary>Rows in the order of the sort criteria (one SortCriteria or an array), else as given.</summary>
        Friend Shared Function Sorted(ByVal rows As IEnumerable(Of DataRow), ByVal criteria As Object) As IEnumerable(Of DataRow)
            Dim list = If(TypeOf criteria Is Act.Shared.Collections.SortCriteria, {CType(criteria, Act.Shared.Collections.SortCriteria)}, TryCast(criteria, IEnumerable(Of Act.Shared.Collections.SortCriteria)))
            If list Is Nothing Then Return rows
            Dim ordered As IOrderedEnumerable(Of DataRow) = Nothing
            ' The field (its descriptor is its property descriptor too).
            For Each c In list.Where(Function(x) x IsNot Nothing AndAlso TypeOf x.Field Is ComponentModel.DBFieldDescriptor)
                Dim col = CType(c.Field, ComponentModel.DBFieldDescriptor).ColumnName
                Dim key As Func(Of DataRow, Object) = Function(r) If(r.Table.Columns.Contains(col) AndAlso r(col) IsNot DBNull.Value, r(col), Nothing)
                Dim down = c.SortDirection = System.ComponentModel.ListSortDirection.Descending
                If ordered Is Nothing Then
                    ordered = If(down, rows.OrderByDescending(key), rows.OrderBy(key))
                Else
                    ordered = If(down, ordered.ThenByDescending(key), ordered.ThenBy(key))
                End If
            Next
            Return If(ordered, rows)
        End Function

        Friend Function Table(ByVal name As String) As DataTable
            Return Tables.Tables(name)
        End Function

        ''' <summary>A row of a new record of the table with its ID, not in the table until stored.</summary>
        Friend Function NewRecordRow(ByVal name As String) As DataRow
            Dim row = Table(name).NewRow()
            row("ID") = Guid.NewGuid()
            Return row
        End Function

        ''' <summary>The IDs in one column of a link table (TBL_GROUP_CONTACT ...) on the rows whose other
        ''' column holds the ID; none when the table is missing.</summary>
        Friend Function Linked(ByVal table As String, ByVal byColumn As String, ByVal id As Guid, ByVal column As String) As Guid()
            Dim t = Me.Table(table)
            If t Is Nothing OrElse Not t.Columns.Contains(byColumn) OrElse Not t.Columns.Contains(column) Then Return {}
            Return t.Rows.Cast(Of DataRow)().Where(Function(r) String.Equals(r(byColumn).ToString(), id.ToString(), StringComparison.OrdinalIgnoreCase)).Select(Function(r) New Guid(r(column).ToString())).ToArray()
        End Function

        ''' <summary>The fields of a table whose data type is one of the types (all fields when none are given).</summary>
        Friend Function FieldsOf(ByVal table As String, ByVal types As Database.FieldDataType()) As IEnumerable(Of ComponentModel.DBFieldDescriptor)
            Return Fields.Where(Function(f) f.TableName = table AndAlso (types Is Nothing OrElse types.Length = 0 OrElse types.Contains(f.DataType)))
        End Function

        Friend Function Field(ByVal name As String) As ComponentModel.DBFieldDescriptor
            Return Fields.FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.DisplayName, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
