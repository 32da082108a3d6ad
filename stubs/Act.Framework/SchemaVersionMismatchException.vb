' Stand-in for the host's Act.Framework.SchemaVersionMismatchException: the host's logon fails with it when
' the database's structure is older than the host's and needs updating. Parts catch it; the stand-in's logon has no such case.
Namespace Act.Framework
    Public Class SchemaVersionMismatchException
        Inherits Exception
    End Class
End Namespace
