' Stand-in for the host's Act.Framework.Lookups.CriteriaColumn: a column a lookup condition tests
' (a field of the stand-in database).
Namespace Act.Framework.Lookups
    Public Class CriteriaColumn
        Friend ReadOnly Field As ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal field As ComponentModel.DBFieldDescriptor)
            Me.Field = field
        End Sub
    End Class
End Namespace
