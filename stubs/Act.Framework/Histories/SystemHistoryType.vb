' Stand-in for the host's Act.Framework.Histories.SystemHistoryType: the history types the host
' records itself.
Namespace Act.Framework.Histories
    Public Enum SystemHistoryType
        LibraryDocument
    End Enum
End Namespace
