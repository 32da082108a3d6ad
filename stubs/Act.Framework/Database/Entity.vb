' Stand-in for the host's Act.Framework.Database.Entity: the record type of a table (CONTACT for
' TBL_CONTACT).
Namespace Act.Framework.Database
    Public Class Entity
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal table As String)
            Name = table.Replace("TBL_", "")
        End Sub
    End Class
End Namespace
