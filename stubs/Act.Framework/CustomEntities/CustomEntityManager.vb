' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityManager: the base of a custom
' table's record manager (CustomSubEntityManager), the records as the sub-entity managers give them.
Namespace Act.Framework.CustomEntities
    Public MustInherit Class CustomEntityManager(Of T As CustomSubEntity)
        ''' <summary>The table's records that meet every filter criterion, in the order of the sort criteria.</summary>
        Public MustOverride Function GetCustomEntities(Optional ByVal sortCriteria As Object = Nothing, Optional ByVal criteria As Object = Nothing) As CustomEntityList(Of T)
        ''' <summary>The table's records with these IDs, in the order of the sort criteria.</summary>
        Public MustOverride Function GetCustomEntitiesByID(ByVal sortCriteria As Object, ByVal ids As Guid()) As CustomEntityList(Of T)
        ''' <summary>A new record of the table; Update adds it.</summary>
        Public MustOverride Function CreateEntity() As T
    End Class
End Namespace
