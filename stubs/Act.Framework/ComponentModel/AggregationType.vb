' Stand-in for the host's Act.Framework.ComponentModel.AggregationType: whether a company's or group's
' records include its sub-records'.
Namespace Act.Framework.ComponentModel
    Public Enum AggregationType
        Inclusive
        Exclusive
        OneToOne
        Includes
    End Enum
End Namespace
