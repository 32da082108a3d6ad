' Stand-in for the host's Act.Framework.Groups.IGroupSource: where a current group list comes from (a lookup).
Namespace Act.Framework.Groups
    Public Interface IGroupSource
        Function GetGroups(ByVal sortCriteria As Object) As GroupList
    End Interface
End Namespace
