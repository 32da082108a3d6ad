' Stand-in for the host's Act.Framework.CustomEntities.CustomSubEntity.CustomSubEntityInitializationState:
' what a custom table's manager hands to a new record object (its row in the stand-in database).
Namespace Act.Framework.CustomEntities
    Partial Public Class CustomSubEntity
        Public Class CustomSubEntityInitializationState
            Friend ReadOnly Framework As ActFramework
            Friend ReadOnly Row As DataRow

            Friend Sub New(ByVal framework As ActFramework, ByVal row As DataRow)
                Me.Framework = framework : Me.Row = row
            End Sub
        End Class
    End Class
End Namespace
