' Stand-in for the host's Act.Framework.Activities.StandardActivityType: the built-in activity types
' by their number in the data file's "Activity Types" pick list.
Namespace Act.Framework.Activities
    Public Enum StandardActivityType
        [Call] = 1
        Meeting = 2
        ToDo = 3
    End Enum
End Namespace
