' Stand-in for the host's Act.Framework.Lookups.Operator: a comparison a Lookup window can offer as
' an object (the stand-in's window offers them as text).
Namespace Act.Framework.Lookups
    Public Class [Operator]
        Public ReadOnly Property OperatorEnum As OperatorEnum
    End Class
End Namespace
