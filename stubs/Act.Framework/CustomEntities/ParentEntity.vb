' Stand-in for the host's Act.Framework.CustomEntities.ParentEntity: the kind of record a custom
' table's records belong to.
Namespace Act.Framework.CustomEntities
    Public Enum ParentEntity
        Contact
        Company
        Group
        Opportunity
    End Enum
End Namespace
