' Stand-in for the host's Act.Framework.NonSyncRemoteUserException: the host's logon fails with it when
' the database is a remote copy and the user is not set up to synchronize it. Parts catch it; the stand-in's logon has no such case.
Namespace Act.Framework
    Public Class NonSyncRemoteUserException
        Inherits Exception
    End Class
End Namespace
