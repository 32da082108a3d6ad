' Stand-in for the host's Act.Framework.DatabaseLockReason: why the database is locked
' (DatabaseHelper.LockDatabase); parts pass it by name or by number.
Namespace Act.Framework
    Public Enum DatabaseLockReason
        None
        User
        Maintenance
        Storing
        Schema
    End Enum
End Namespace
