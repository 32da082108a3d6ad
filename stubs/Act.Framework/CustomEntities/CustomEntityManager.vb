' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityManager: the records of a custom
' table, as the sub-entity managers give them.
Namespace Act.Framework.CustomEntities
    Public MustInherit Class CustomEntityManager(Of T As CustomSubEntity)
        ''' <summary>The table's records that meet every filter criterion, in the order of the sort criteria.</summary>
        Public MustOverride Function GetCustomEntities(Optional ByVal sortCriteria As Object = Nothing, Optional ByVal criteria As Object = Nothing) As CustomEntityList(Of T)
    End Class
End Namespace
