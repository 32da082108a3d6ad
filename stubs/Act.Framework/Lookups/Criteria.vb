' Stand-in for the host's Act.Framework.Lookups.Criteria: one condition of a lookup
Namespace Act.Framework.Lookups
    Public Class Criteria
    End Class
End Namespace
