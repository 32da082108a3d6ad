' Stand-in for the host's Act.Framework.Database.FieldProperty: the keys of a field definition's
' attributes (FieldDescriptor.Attributes).
Namespace Act.Framework.Database
    Public Enum FieldProperty
        Length
        ''' <summary>The length under the name some versions give it.</summary>
        MaximumLength = Length
    End Enum
End Namespace
