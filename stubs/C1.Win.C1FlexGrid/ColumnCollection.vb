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

        ''' <summary>Adds a column at the right; it shows what it is named after.</summary>
        Public Function Add() As Column
            Return Item(_grid.Columns.Add(New DataGridViewTextBoxColumn()))
        End Function

        Public Sub Remove(ByVal index As Integer)
            _grid.Columns.RemoveAt(index)
        End Sub

        ''' <summary>Moves a column to another place; its values are read again there.</summary>
        Public Sub Move(ByVal indexOld As Integer, ByVal indexNew As Integer)
            If indexOld = indexNew Then Return
            Dim col = _grid.Columns(indexOld)
            col.Frozen = False
            _grid.Columns.RemoveAt(indexOld)
            _grid.Columns.Insert(indexNew, col)
            CType(_grid, C1FlexGrid).FillColumn(indexNew)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class
End Namespace
