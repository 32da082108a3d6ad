Imports Act.Framework.ComponentModel

Namespace Component
    Partial Public Class ACTCommandButton
        ''' <summary>
        ''' Nothing: the button is bound to no field, so no field type is asked.
        ''' </summary>
        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function
    End Class
End Namespace
