' Stand-in for the host's Act.Framework.LockedDatabaseException: the host's logon fails with it when
' the database is locked (by an administrator's maintenance). Parts catch it; the stand-in's logon has no such case.
Namespace Act.Framework
    Public Class LockedDatabaseException
        Inherits Exception
    End Class
End Namespace
