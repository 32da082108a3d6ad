' Stand-in for the host's Act.Framework.Companies.Company: one row of TBL_COMPANY in the stand-in database.
Namespace Act.Framework.Companies
    Public Class Company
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
