' Stand-in for the host's Act.Framework.ActVersionMismatchException: the host's logon fails with it when
' the database was made by another version of the host. Parts catch it; the stand-in's logon has no such case.
Namespace Act.Framework
    Public Class ActVersionMismatchException
        Inherits Exception
    End Class
End Namespace
