' Stand-in for C1.Win.C1FlexGrid.ColumnCollection: the grid's columns in display order of their
' index, and the number of frozen columns at the left.
Namespace C1.Win.C1FlexGrid
    Public Class ColumnCollection
        Implements IEnumerable

        Private ReadOnly _grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return New Column(_grid.Columns(index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim col = _grid.Columns(name)
                Return If(col Is Nothing, Nothing, New Column(col))
            End Get
        End Property

        ''' <summary>The number of columns frozen at the left.</summary>
        Public Property Frozen As Integer
            Get
                Return _grid.Columns.Cast(Of DataGridViewColumn)().Count(Function(c) c.Frozen)
            End Get
            Set(ByVal value As Integer)
                For Each c As DataGridViewColumn In _grid.Columns
                    c.Frozen = c.DisplayIndex < value
                Next
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class
End Namespace
