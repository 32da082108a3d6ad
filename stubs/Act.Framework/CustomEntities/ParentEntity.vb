' Stand-in for the host's Act.Framework.CustomEntities.ParentEntity: the kind of record a custom
' table's records belong to.
Namespace Act.Framework.CustomEntities
    Public Enum ParentEntity
        Contact
        Company
        Group
        Opportunity
        ''' <summary>Records of the database as a whole, belonging to no record.</summary>
        Database
    End Enum
End Namespace
