' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntityInitializationState
Namespace Act.Framework.CustomEntities
    Public Class CustomSubEntityInitializationState
    End Class
End Namespace
