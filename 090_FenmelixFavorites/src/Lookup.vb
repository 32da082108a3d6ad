''' <summary>A saved lookup: the records' IDs, or the query that finds them, and the list's sort order.</summary>
Public Class Lookup
    Public Property IDList As New List(Of String)
    Public Property SQL As String
    Public Property SortCriteriaList As New List(Of SortCriteria)
End Class
