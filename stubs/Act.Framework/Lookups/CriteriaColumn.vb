' Stand-in for the host's Act.Framework.Lookups.CriteriaColumn: a column a lookup condition tests
Namespace Act.Framework.Lookups
    Public Class CriteriaColumn
    End Class
End Namespace
