' Stand-in for C1.Win.C1FlexGrid.RowCollection: the fixed header row (index 0) followed by the data
' rows, so data row i is record i - 1 of the data source.
Namespace C1.Win.C1FlexGrid
    Public Class RowCollection
        Implements IEnumerable

        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _header As Row

        Friend Sub New(ByVal grid As C1FlexGrid)
            _grid = grid
            _header = New Row With {.HeaderOf = grid}
        End Sub

        ''' <summary>The number of fixed rows at the top: the header row.</summary>
        Public ReadOnly Property Fixed As Integer
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.BaseRows.Count + Fixed
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                If index = 0 Then Return _header
                Return CType(_grid.BaseRows(index - Fixed), Row)
            End Get
        End Property

        ''' <summary>The selected data rows, in their order.</summary>
        Public ReadOnly Property Selected As IList
            Get
                Return _grid.SelectedRows.Cast(Of Row)().OrderBy(Function(r) r.Index).ToList()
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class
End Namespace
