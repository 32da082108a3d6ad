' Stand-in for the host's Act.UI.Lookups.TypeOfLookupEnum: what a lookup does with the current list.
Namespace Act.UI.Lookups
    Public Enum TypeOfLookupEnum
        Replace = 0
        Append_ToCurrentLookup = 1
        Narrow_CurrentLookup = 2
    End Enum
End Namespace
