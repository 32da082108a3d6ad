' Stand-in for the host's Act.Framework.Opportunities.Opportunity: one row of TBL_OPPORTUNITY in the stand-in database.
Namespace Act.Framework.Opportunities
    Public Class Opportunity
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Text("NAME")
            End Get
        End Property
    End Class
End Namespace
