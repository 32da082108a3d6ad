' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityDescriptor: a custom table
Namespace Act.Framework.CustomEntities
    Public Class CustomEntityDescriptor
    End Class
End Namespace
