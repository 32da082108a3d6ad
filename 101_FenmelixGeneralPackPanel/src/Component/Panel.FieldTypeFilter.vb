Namespace Component
    ''' <summary>
    ''' The host's field-bound control interface also asks which kinds of field a control takes; the
    ''' panel binds to no field of its own, so it takes any.
    ''' </summary>
    Partial Public Class Panel
        Public Function GetFieldTypeFilter() As Act.Framework.Database.FieldDataType() Implements Act.Framework.ComponentModel.IMutableEntityFieldBoundControl.GetFieldTypeFilter
            Return Nothing
        End Function
    End Class
End Namespace
