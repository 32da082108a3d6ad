' Stand-in for the host's database helper (ActFramework.Database): the database lock events.
Namespace Act.Framework.Database
    Public Class DatabaseHelper
        Public Event BeforeDatabaseLock(ByVal sender As Object, ByVal info As DatabaseLockInformation)
    End Class
End Namespace
