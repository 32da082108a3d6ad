' Stand-in for the host's Act.Framework.Opportunities.OpportunityFieldDescriptor: a field of the opportunity records
' (a column of the stand-in database's table).
Namespace Act.Framework.Opportunities
    Public Class OpportunityFieldDescriptor
        Inherits ComponentModel.DBFieldDescriptor

        Friend Sub New(ByVal other As ComponentModel.DBFieldDescriptor)
            MyBase.New(other)
        End Sub
    End Class
End Namespace
