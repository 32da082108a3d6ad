' Stand-in for the host's field definitions manager (ActFramework.Fields): saves a field definition
' as a column of its table in the stand-in database.
Namespace Act.Framework.Database
    Public Class FieldDescriptorManager
        Private ReadOnly Framework As ActFramework

        Friend Sub New(ByVal framework As ActFramework)
            Me.Framework = framework
        End Sub

        ''' <summary>The definitions of the custom table's fields (with the length of a text field).</summary>
        Public Function GetFields(ByVal entity As CustomEntities.CustomEntityDescriptor) As FieldDescriptor()
            Return Framework.Store.FieldsOf(entity.TableName, {}).Select(Function(f)
                                                                           Dim type As FieldDataType
                                                                           Dim d As New FieldDescriptor(f.DisplayName, f.ColumnName, entity, If([Enum].TryParse(f.FieldType, type), type, FieldDataType.String))
                                                                           If f.Size > 0 Then d.Attributes(FieldProperty.Length) = New LengthAttribute(f.Size)
                                                                           Return d
                                                                       End Function).ToArray()
        End Function

        ''' <summary>Adds the field to its table (or changes the field of that name): its column, display
        ''' name, type and length.</summary>
        Public Sub Save(ByVal field As FieldDescriptor)
            Dim store = Framework.Store
            Dim table = store.Table(field.TableName)
            If table Is Nothing Then Throw New InvalidOperationException("The table " & field.TableName & " does not exist.")
            Dim length = TryCast(If(field.Attributes.ContainsKey(FieldProperty.Length), field.Attributes(FieldProperty.Length), Nothing), LengthAttribute)
            Dim fd As New ComponentModel.DBFieldDescriptor(table.TableName, field.Alias, field.DisplayName, field.DataType.ToString(), Nothing) With {.Size = If(length Is Nothing, 0, length.Length)}
            store.Fields.RemoveAll(Function(f) f.Name = fd.Name)
            store.Fields.Add(fd)
            If Not table.Columns.Contains(fd.ColumnName) Then table.Columns.Add(fd.ColumnName, fd.ClrType)
        End Sub
    End Class
End Namespace
