' Stand-in for the host's Act.Framework.PickLists.PickListType: the kind of a drop-down list's values.
Namespace Act.Framework.PickLists
    Public Enum PickListType
        Text
        Number
        [Date]
    End Enum
End Namespace
