' Stand-in for the host's Act.Framework.MutableEntities.IMutableEntity: what every record (contact,
' company, group, opportunity) is, as parts test the current item of a list for it.
Namespace Act.Framework.MutableEntities
    Public Interface IMutableEntity
    End Interface
End Namespace
