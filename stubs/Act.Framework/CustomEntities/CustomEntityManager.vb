' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityManager: the base of a custom
' table's record manager (CustomSubEntityManager).
Namespace Act.Framework.CustomEntities
    Public MustInherit Class CustomEntityManager(Of T As CustomSubEntity)
        ''' <summary>The table's records with these IDs, in the order of the sort criteria.</summary>
        Public MustOverride Function GetCustomEntitiesByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As CustomEntityList(Of T)
    End Class
End Namespace
