' Stand-in for the host's Act.Framework.Database.DataType: the data type of a column.
Namespace Act.Framework.Database
    Public Class DataType
        Public ReadOnly Property DomainEnum As FieldDataType

        Friend Sub New(ByVal type As FieldDataType)
            DomainEnum = type
        End Sub
    End Class
End Namespace
