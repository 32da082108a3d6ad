' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityFieldDescriptor: a field of a custom table
' (a column of its table in the stand-in database).
Namespace Act.Framework.CustomEntities
    Public Class CustomEntityFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub
    End Class
End Namespace
