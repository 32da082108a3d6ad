''' <summary>
''' Compares ListView rows by the text of one sub-item, for use as a ListView's item sorter.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    ' Specifies the column to be sorted
    Private ColumnToSort As Integer
    ' Specifies the order in which to sort (i.e. 'Ascending').
    Private OrderOfSort As SortOrder
    ' Case insensitive comparer object
    Private ObjectCompare As System.Collections.CaseInsensitiveComparer

    ' Class constructor.  Initializes various elements
    Public Sub New()
        ' Initialize the column to '0'.
        ColumnToSort = 0

        ' Initialize the sort order to 'none'.
        OrderOfSort = SortOrder.None

        ' Initialize the CaseInsensitiveComparer object.
        ObjectCompare = New System.Collections.CaseInsensitiveComparer()
    End Sub

    ' This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        ' Cast the objects to be compared to ListViewItem objects
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        ' Compare the two items
        compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

        ' Calculate correct return value based on object comparison
        If OrderOfSort = SortOrder.Ascending Then
            'Ascending sort is selected, return normal result of compare operation
            Return compareResult
        ElseIf OrderOfSort = SortOrder.Descending Then
            'Descending sort is selected, return negative result of compare operation
            Return (-compareResult)
        Else
            'Return '0' to indicate they are equal
            Return 0
        End If
    End Function

    ' Gets or sets the number of the column to which to apply the sorting operation (Defaults to '0').
    Public Property SortColumn() As Integer
        Get
            ' Zero-based, where 0 is the item's own text.
            SortColumn = ColumnToSort
        End Get
        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set
    End Property

    ' Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending').
    Public Property Order() As System.Windows.Forms.SortOrder
        Get
            Order = OrderOfSort
        End Get
        Set(ByVal Value As System.Windows.Forms.SortOrder)
            OrderOfSort = Value
        End Set
    End Property

End Class
