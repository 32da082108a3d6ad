' Stand-in for the host's Act.Framework.Lookups.GroupLookup: the groups a lookup found.
Namespace Act.Framework.Lookups
    Public Class GroupLookup
        Implements Groups.IGroupSource
        Private ReadOnly List As Groups.GroupList

        Friend Sub New(ByVal list As Groups.GroupList)
            Me.List = list
        End Sub

        Public Function GetGroups(ByVal sortCriteria As Object) As Groups.GroupList Implements Groups.IGroupSource.GetGroups
            Return List
        End Function
    End Class
End Namespace
