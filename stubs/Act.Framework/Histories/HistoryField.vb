' Stand-in for the host's Act.Framework.Histories.HistoryField: the fields of a history that
' HistoryFieldDescriptor names.
Namespace Act.Framework.Histories
    Public Enum HistoryField
        [Date]
        HisDate
        StartDateTime
        Type
        LoggedBy
        Regarding
        RegardingText
    End Enum
End Namespace
