' Stand-in for the host's Act.Framework.Database.DatabaseLockInformation: what a database lock event
' tells its handlers.
Namespace Act.Framework.Database
    Public Class DatabaseLockInformation
        Public Property Reason As String
    End Class
End Namespace
