''' <summary>A sort order of a saved lookup: the field's name and the direction.</summary>
Public Class SortCriteria
    Public Property FieldName As String
    Public Property Order As System.ComponentModel.ListSortDirection

    Public Sub New()
    End Sub

    Public Sub New(ByVal fieldName As String, ByVal order As System.ComponentModel.ListSortDirection)
        Me.FieldName = fieldName
        Me.Order = order
    End Sub
End Class
