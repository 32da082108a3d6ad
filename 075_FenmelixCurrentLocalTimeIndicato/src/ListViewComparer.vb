''' <summary>
''' Orders ListView rows by the text of their first column, then by the second column when the first
''' columns match, using culture-sensitive String.CompareTo.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Public Sub New()
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim Item1 As ListViewItem = DirectCast(x, ListViewItem)
        Dim Item2 As ListViewItem = DirectCast(y, ListViewItem)

        If Item1.SubItems.Item(0).Text <> Item2.SubItems(0).Text Then
            Return Item1.SubItems(0).Text.CompareTo(Item2.SubItems(0).Text)
        Else
            ' This branch runs only on equal first columns, and each item must have a second
            ' subitem or the indexing throws.
            Dim s1 As String = Item1.SubItems(1).Text
            Dim s2 As String = Item2.SubItems(1).Text
            Return s1.CompareTo(s2)
        End If


    End Function
End Class
