Imports Act.Framework.CustomEntities

''' <summary>
''' A record of one of the MailChimp tables: its fields read and written through the field of the
''' table whose display name the field's definition (CustomField) gives.
''' </summary>
Friend MustInherit Class MCEntity
    Inherits CustomSubEntity

    Protected Sub New(ByVal state As CustomSubEntityInitializationState)
        MyBase.New(state)
    End Sub

    Protected MustOverride ReadOnly Property Table As CustomTables.TableType

    Protected Function GetField(ByVal cf As CustomField) As Object
        Dim d = CustomTables.GetExistingFieldDescriptor(cf, Table)
        Return If(d Is Nothing, Nothing, d.GetValue(Me))
    End Function

    Protected Sub SetField(ByVal cf As CustomField, ByVal value As Object)
        CustomTables.GetExistingFieldDescriptor(cf, Table).SetValue(Me, value)
    End Sub
End Class
