' Stand-in for the host's Act.Framework.Activities.ActivityList: activities of the stand-in database.
Namespace Act.Framework.Activities
    Public Class ActivityList
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of Activity)

        Friend Sub New(ByVal items As IEnumerable(Of Activity))
            MyBase.New(items.ToList())
        End Sub
    End Class
End Namespace
