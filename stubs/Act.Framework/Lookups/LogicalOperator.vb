' Stand-in for the host's Act.Framework.Lookups.LogicalOperator: how lookup conditions join
Namespace Act.Framework.Lookups
    Public Enum LogicalOperator
        [And]
        [Or]
        ' After the last condition (taken as And where it joins one).
        [End]
        ' The names some versions give Or and End (their own values, so that Or shows as Or; lookups
        ' read them as Or and End).
        Or_Operator = 3
        _OR = 4
        None = 5
    End Enum
End Namespace
