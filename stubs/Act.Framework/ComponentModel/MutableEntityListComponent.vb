' Stand-in for the host's Act.Framework.ComponentModel.MutableEntityListComponent: the component of a
' record layout that hands the layout's controls the record list the view shows. The detail view
' connects it to its list (Connect), which raises Connected; the controls then bind to the list's
' currency manager, whose position is the current record.
Namespace Act.Framework.ComponentModel
    Public Class MutableEntityListComponent
        Inherits System.ComponentModel.Component

        Public Delegate Sub ConnectedHandler()
        Public Event Connected As ConnectedHandler

        Public ReadOnly Property MutableEntityList As Object

        Public Sub Connect(ByVal list As Object)
            _MutableEntityList = list
            RaiseEvent Connected()
        End Sub
    End Class
End Namespace
