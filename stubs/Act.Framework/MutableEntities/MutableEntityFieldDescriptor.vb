' Stand-in for the host's Act.Framework.MutableEntities.MutableEntityFieldDescriptor: the field a
' record-bound layout control is bound to (the type of IMutableEntityFieldBoundControl.FieldDescriptor).
' As the host's, it is a property descriptor of the records (sort criteria and casts take it as one).
Namespace Act.Framework.MutableEntities
    Public MustInherit Class MutableEntityFieldDescriptor
        Inherits System.ComponentModel.PropertyDescriptor

        Protected Sub New()
            MyBase.New("Field", Nothing)
        End Sub

        Public MustOverride Overrides ReadOnly Property DisplayName As String
        ''' <summary>The field's real name.</summary>
        Public MustOverride Overrides ReadOnly Property Name As String
        ''' <summary>The field's value in a record.</summary>
        Public MustOverride Overrides Function GetValue(ByVal entity As Object) As Object
        ''' <summary>Changes the field's value in a record (stored on the record's Update).</summary>
        Public MustOverride Overrides Sub SetValue(ByVal entity As Object, ByVal value As Object)

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class
End Namespace
