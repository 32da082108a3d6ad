' Stand-in for the host's Act.Framework.ComponentModel.GroupListComponent: the list component of a
' group layout, whose list is the group list the view shows.
Namespace Act.Framework.ComponentModel
    Public Class GroupListComponent
        Inherits MutableEntityListComponent

        Public ReadOnly Property GroupList As Groups.GroupList
            Get
                Return TryCast(MutableEntityList, Groups.GroupList)
            End Get
        End Property
    End Class
End Namespace
