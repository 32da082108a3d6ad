' Stand-in for the host's Act.Framework.Lookups.LogicalOperator: how lookup conditions join
Namespace Act.Framework.Lookups
    Public Enum LogicalOperator
        [And]
        [Or]
    End Enum
End Namespace
