' Stand-in for the host's Act.Framework.Lookups.ValueEnum: the values a condition on a Yes/No field
' looks for.
Namespace Act.Framework.Lookups
    Public Enum ValueEnum
        Yes
        No
        Empty
    End Enum
End Namespace
