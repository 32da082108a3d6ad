' Stand-in for the host's Act.Framework.ActivitySeries.AnchorOffsetPeriod: the unit of an item's offset.
Namespace Act.Framework.ActivitySeries
    Public Enum AnchorOffsetPeriod
        Days
        Weeks
        Months
    End Enum
End Namespace
