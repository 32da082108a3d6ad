' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityFieldDescriptor: a field of a custom table
Namespace Act.Framework.CustomEntities
    Public Class CustomEntityFieldDescriptor
    End Class
End Namespace
