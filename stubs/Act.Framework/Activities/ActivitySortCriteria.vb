' Stand-in for the host's Act.Framework.Activities.ActivitySortCriteria: the order of an activity
' query, by one field, ascending or descending.
Namespace Act.Framework.Activities
    Public Class ActivitySortCriteria
        Public ReadOnly Property Field As ActivityFieldDescriptor
        Public ReadOnly Property Direction As System.ComponentModel.ListSortDirection

        Public Sub New(ByVal field As ActivityFieldDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
            Me.Field = field : Me.Direction = direction
        End Sub
    End Class
End Namespace
