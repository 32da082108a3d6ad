' Stand-in for the host's Act.Framework.IFilterCriteria: a condition a record of a list must meet.
Namespace Act.Framework
    Public Interface IFilterCriteria
        Function Matches(ByVal record As Object) As Boolean
    End Interface
End Namespace
