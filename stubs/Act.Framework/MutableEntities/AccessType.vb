' Stand-in for the host's Act.Framework.MutableEntities.AccessType: who sees a record.
Namespace Act.Framework.MutableEntities
    Public Enum AccessType
        [Public]
        [Private]
        Limited
    End Enum
End Namespace
