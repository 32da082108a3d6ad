' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntityManager: the records of a custom table
' (the rows of its table in the stand-in database) and its fields.
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntityManager(Of T As CustomSubEntity)
        Inherits CustomEntityManager(Of T)
        Private ReadOnly Framework As ActFramework
        Private ReadOnly Entity As CustomEntityDescriptor

        Friend Sub New(ByVal framework As ActFramework, ByVal entity As CustomEntityDescriptor)
            Me.Framework = framework : Me.Entity = entity
        End Sub

        Private ReadOnly Property Table As DataTable
            Get
                Dim t = Framework.Store.Table(Entity.TableName)
                If t Is Nothing Then Throw New InvalidOperationException("The table " & Entity.DisplayName & " does not exist.")
                Return t
            End Get
        End Property

        Private Function NewEntity(ByVal row As DataRow) As T
            Return CType(Activator.CreateInstance(GetType(T), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic, Nothing, {New CustomSubEntity.CustomSubEntityInitializationState(Framework, row)}, Nothing), T)
        End Function

        Public Function GetFieldDescriptors() As ComponentModel.DBFieldDescriptor()
            Return GetCustomEntityFieldDescriptors()
        End Function

        ''' <summary>The table's fields whose type is one of the types (every field when none are given).</summary>
        Public Function GetCustomEntityFieldDescriptors(ByVal ParamArray types As Database.FieldDataType()) As CustomEntityFieldDescriptor()
            Return Framework.Store.FieldsOf(Table.TableName, types).Select(Function(f) New CustomEntityFieldDescriptor(f)).ToArray()
        End Function

        ''' <summary>The field with this real name (TABLE.COLUMN), else display name; Nothing when none.</summary>
        Public Function GetCustomEntityFieldDescriptor(ByVal name As String, ByVal isRealName As Boolean) As CustomEntityFieldDescriptor
            Return GetCustomEntityFieldDescriptors().FirstOrDefault(Function(f) String.Equals(If(isRealName, f.Name, f.DisplayName), name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The table's records that meet every filter criterion, in the order of the sort criteria.</summary>
        Public Overrides Function GetCustomEntities(Optional ByVal sortCriteria As Object = Nothing, Optional ByVal criteria As Object = Nothing) As CustomEntityList(Of T)
            Dim filters = If(TryCast(criteria, IEnumerable), {}).OfType(Of IFilterCriteria)().ToList()
            Return New CustomEntityList(Of T)(From r In StandInStore.Sorted(Table.Rows.Cast(Of DataRow)(), sortCriteria) Select e = NewEntity(r) Where filters.All(Function(f) f.Matches(e)))
        End Function

        ''' <summary>The table's records linked to the record that meet every filter criterion, in the order of the sort criteria.</summary>
        Public Function GetCustomSubEntities(ByVal record As MutableEntities.MutableEntity, Optional ByVal sortCriteria As Object = Nothing, Optional ByVal criteria As Object = Nothing) As CustomEntityList(Of T)
            Return New CustomEntityList(Of T)(GetCustomEntities(sortCriteria, criteria).Where(Function(e) e.IsFor(record)))
        End Function

        Public Overrides Function GetCustomEntitiesByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As CustomEntityList(Of T)
            Return New CustomEntityList(Of T)(GetCustomEntities(sortCriteria).Where(Function(e) If(ids, {}).Contains(e.ID)))
        End Function

        ''' <summary>A new record; Update adds it to the table.</summary>
        Public Function CreateCustomEntity() As T
            Dim row = Table.NewRow()
            row("ID") = Guid.NewGuid()
            Return NewEntity(row)
        End Function

        Public Overrides Function CreateEntity() As T
            Return CreateCustomEntity()
        End Function

        Public Sub DeleteCustomEntity(ByVal entity As T)
            If entity.Row.RowState <> DataRowState.Detached Then entity.Row.Delete()
            Table.AcceptChanges()
        End Sub
    End Class
End Namespace
