' Stand-in for the host's Act.Framework.Groups.Group: one row of TBL_GROUP in the stand-in database.
Namespace Act.Framework.Groups
    Public Class Group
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
