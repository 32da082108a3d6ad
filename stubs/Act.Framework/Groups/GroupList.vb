' Stand-in for the host's Act.Framework.Groups.GroupList: records of TBL_GROUP in the stand-in database.
Namespace Act.Framework.Groups
    Public Class GroupList
        Inherits MutableEntities.MutableEntityList(Of Group)

        Friend Sub New(ByVal items As IEnumerable(Of Group))
            MyBase.New(items)
        End Sub
    End Class
End Namespace
