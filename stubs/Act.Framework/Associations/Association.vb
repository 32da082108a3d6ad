' Stand-in for the host's Act.Framework.Associations.Association: a relationship between two records,
' whose fields are read and written as a record's.
Namespace Act.Framework.Associations
    Public Class Association
        Inherits MutableEntities.MutableEntity

        Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
            MyBase.New(framework, row)
        End Sub
    End Class
End Namespace
