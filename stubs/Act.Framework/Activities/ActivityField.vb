' Stand-in for the host's Act.Framework.Activities.ActivityField: the fields of an activity that
' sorts and filters name. Both spellings the parts use stand for the same field.
Namespace Act.Framework.Activities
    Public Enum ActivityField
        adfID = 0
        adfOccurTime = 1
        adfTypeId = 2
        ActivityStatus = 3
        ' Its priority's number (-1: none) and the name of the user it is scheduled for.
        adfPriorityId = 4
        adfScheduledFor = 5
        OccurTime = adfOccurTime
        ActivityTypeID = adfTypeId
    End Enum
End Namespace
