' Stand-in for the host's Act.Framework.Activities.FirstInstanceRestriction: which activities a query
' keeps: firFirstOccurrences every one (the stand-in has no recurring activities), UndoneOnly those
' not cleared yet.
Namespace Act.Framework.Activities
    Public Enum FirstInstanceRestriction
        firFirstOccurrences
        UndoneOnly
    End Enum
End Namespace
