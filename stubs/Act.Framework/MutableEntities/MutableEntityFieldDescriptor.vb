' Stand-in for the host's Act.Framework.MutableEntities.MutableEntityFieldDescriptor: the field a
' record-bound layout control is bound to (the type of IMutableEntityFieldBoundControl.FieldDescriptor).
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntityFieldDescriptor
        Public MustOverride ReadOnly Property DisplayName As String
        ''' <summary>The field's real name.</summary>
        Public MustOverride ReadOnly Property Name As String
        ''' <summary>The field's value in a record.</summary>
        Public MustOverride Function GetValue(ByVal entity As Object) As Object
        ''' <summary>Changes the field's value in a record (stored on the record's Update).</summary>
        Public MustOverride Sub SetValue(ByVal entity As Object, ByVal value As Object)
    End Class
End Namespace
