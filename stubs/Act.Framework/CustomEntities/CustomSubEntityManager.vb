' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntityManager: the records of a custom table
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntityManager(Of T)
    End Class
End Namespace
