' Stand-in for the host's Act.Framework.Activities.IActivityFilterCriteria: a condition an activity
' must meet to be in a query's result.
Namespace Act.Framework.Activities
    Public Interface IActivityFilterCriteria
        Function Matches(ByVal activity As Activity) As Boolean
    End Interface
End Namespace
