''' <summary>
''' Orders ListView rows by the text of one column, ignoring case. Assign it to ListViewItemSorter;
''' changing SortColumn or Order takes effect only on the next Sort call.
''' </summary>
Public Class ListViewColumnSorter
	Implements System.Collections.IComparer

	' Specifies the column to be sorted 
	Private ColumnToSort As Integer

    ' Specifies the order in which to sort (i.e. 'Ascending'). 
    Private OrderOfSort As System.Windows.Forms.SortOrder

	' Case insensitive comparer object 
    Private ObjectCompare As System.Collections.CaseInsensitiveComparer

    ' Class constructor.  Initializes various elements 
    Public Sub New()
        ' Initialize the column to '0'. 
        ColumnToSort = 0

        ' Initialize the sort order to 'none'. 
        OrderOfSort = System.Windows.Forms.SortOrder.None

        ' Initialize the CaseInsensitiveComparer object. 
        ObjectCompare = New System.Collections.CaseInsensitiveComparer()
    End Sub

    ' This method is inherited from the IComparer interface.  
    ' It compares the two objects passed using a case 
    ' insensitive comparison. 
    '     x: First object to be compared 
    '     y: Second object to be compared 
    ' The result of the comparison. "0" if equal, negative if 
    ' 'x' is less than "y" and positive if 'x' is greater than 
    ' 'y' 
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Text is compared as strings, so "10" sorts before "9"; subitem 0 is the row's own text,
        ' and a column beyond a row's subitems throws.
        Dim compareResult As Integer
        Dim listviewX As System.Windows.Forms.ListViewItem
        Dim listviewY As System.Windows.Forms.ListViewItem

        ' Cast the objects to be compared to ListViewItem objects 
        listviewX = CType(x, System.Windows.Forms.ListViewItem)
		listviewY = CType(y, System.Windows.Forms.ListViewItem)

		' Compare the two items 
		compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)

        ' Calculate correct return value based on object comparison 
        If OrderOfSort = System.Windows.Forms.SortOrder.Ascending Then
            ' Ascending sort is selected, return normal result of compare operation 
            Return compareResult
        ElseIf OrderOfSort = System.Windows.Forms.SortOrder.Descending Then
            ' Descending sort is selected, return negative result of compare operation 
            Return (-compareResult)
        Else
            ' Return '0' to indicate that they are equal 
            Return 0
        End If
    End Function

    '' Gets or sets the number of the column to which to apply the sorting 
    Public Property SortColumn() As Integer

        Get
            Return ColumnToSort
        End Get
        Set(ByVal Value As Integer)
            ' No range check here; a bad column number fails only when rows are compared.
            ColumnToSort = Value
        End Set
    End Property

    '' Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending' 
    Public Property Order() As System.Windows.Forms.SortOrder
        Get
            Return OrderOfSort
        End Get
        Set(ByVal Value As System.Windows.Forms.SortOrder)
            ' With None every pair compares equal, so rows keep no defined order rather than their
            ' original one.
            OrderOfSort = Value
        End Set
    End Property

End Class
