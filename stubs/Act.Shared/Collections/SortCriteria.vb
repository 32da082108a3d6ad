' Stand-in for the host's Act.Shared.Collections.SortCriteria: a field and a direction that a
' manager sorts its records by (GetGroups, GetContacts...).
Namespace Act.Shared.Collections
    Public Class SortCriteria
        Public ReadOnly Property Field As Object
        Public ReadOnly Property SortDirection As System.ComponentModel.ListSortDirection

        ''' <summary>The field and the direction under the names other versions give them.</summary>
        Public ReadOnly Property [Property] As Object
            Get
                Return Field
            End Get
        End Property

        Public ReadOnly Property Order As System.ComponentModel.ListSortDirection
            Get
                Return SortDirection
            End Get
        End Property

        Public Sub New(ByVal field As Object, ByVal direction As System.ComponentModel.ListSortDirection)
            Me.Field = field : SortDirection = direction
        End Sub

        ''' <summary>The field in ascending order.</summary>
        Public Sub New(ByVal field As Object)
            Me.New(field, System.ComponentModel.ListSortDirection.Ascending)
        End Sub
    End Class
End Namespace
