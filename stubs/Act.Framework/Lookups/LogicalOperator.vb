' Stand-in for the host's Act.Framework.Lookups.LogicalOperator: how lookup conditions join
Namespace Act.Framework.Lookups
    Public Enum LogicalOperator
        [And]
        [Or]
        ' After the last condition (taken as And where it joins one).
        [End]
        ' The name some versions give Or.
        Or_Operator = [Or]
        _OR = [Or]
        None = [End]
    End Enum
End Namespace
