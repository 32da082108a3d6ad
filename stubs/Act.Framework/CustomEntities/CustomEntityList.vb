' Stand-in for the host's Act.Framework.CustomEntities.CustomEntityList: records of a custom table of
' the stand-in database.
Namespace Act.Framework.CustomEntities
    Public Class CustomEntityList(Of T As MutableEntities.MutableEntity)
        Inherits MutableEntities.MutableEntityList(Of T)

        Friend Sub New(ByVal items As IEnumerable(Of T))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
