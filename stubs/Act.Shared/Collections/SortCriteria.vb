' Stand-in for the host's Act.Shared.Collections.SortCriteria: a field and a direction that a
' manager sorts its records by (GetGroups, GetContacts...).
Namespace Act.Shared.Collections
    Public Class SortCriteria
        Public ReadOnly Property Field As Object
        Public ReadOnly Property SortDirection As System.ComponentModel.ListSortDirection

        Public Sub New(ByVal field As Object, ByVal direction As System.ComponentModel.ListSortDirection)
            Me.Field = field : SortDirection = direction
        End Sub
    End Class
End Namespace
