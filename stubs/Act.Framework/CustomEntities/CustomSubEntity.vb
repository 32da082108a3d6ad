' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntity: a record of a custom table
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntity
    End Class
End Namespace
