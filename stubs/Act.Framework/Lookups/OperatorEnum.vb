' Stand-in for the host's Act.Framework.Lookups.OperatorEnum: the comparison of a lookup condition
Namespace Act.Framework.Lookups
    Public Enum OperatorEnum
        EqualTo
        ContainedInList
    End Enum
End Namespace
