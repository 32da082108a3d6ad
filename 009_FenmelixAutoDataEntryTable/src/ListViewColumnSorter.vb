' Compares ListView items by the text of one chosen column, ignoring case, so that a ListView can
' use it as its item sorter. The caller sets SortColumn and Order before sorting. With the default
' order of None, every pair of items compares as equal.
Imports System.Windows.Forms

Public Class ListViewColumnSorter
    Implements System.Collections.IComparer
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As System.Collections.CaseInsensitiveComparer

    Public Sub New()
        ColumnToSort = 0
        OrderOfSort = SortOrder.None
        ObjectCompare = New System.Collections.CaseInsensitiveComparer()
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim ListviewX As ListViewItem
        Dim ListviewY As ListViewItem
        Dim compareResult As Integer
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)
        ' The column index must exist in both items' SubItems, where index 0 is the item's own
        ' text.
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
        ' Retourner le résultat de la comparaison.
        If (OrderOfSort = SortOrder.Ascending) Then
            Return compareResult      ' Croissant.
        ElseIf (OrderOfSort = SortOrder.Descending) Then
            ' Negating the result reverses the order for a descending sort.
            Return (-compareResult)   ' Décroissant.
        Else
            Return 0                  ' Egalité.
        End If
    End Function

    Public Property SortColumn() As Integer
        Get
            Return ColumnToSort
        End Get
        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return OrderOfSort
        End Get
        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set
    End Property

End Class
