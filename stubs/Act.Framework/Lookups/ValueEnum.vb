' Stand-in for the host's Act.Framework.Lookups.ValueEnum: the values a condition on a Yes/No field
' looks for.
Namespace Act.Framework.Lookups
    Public Enum ValueEnum
        Yes
        No
        Empty
        ' The empty value under the name the web-forms add-on (second generation) gives it.
        ActNULLValue = Empty
    End Enum
End Namespace
