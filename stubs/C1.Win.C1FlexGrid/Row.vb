' Stand-in for C1.Win.C1FlexGrid.Row: a row of the grid. Row 0 is the fixed header row (the
' column headers); the data rows are the grid's own rows, one per record of its data source.
Namespace C1.Win.C1FlexGrid
    Public Class Row
        Inherits DataGridViewRow

        ''' <summary>Set on the fixed header row, which stands for the grid's column headers.</summary>
        Friend HeaderOf As C1FlexGrid

        Private ReadOnly Property Grid As C1FlexGrid
            Get
                Return If(HeaderOf, TryCast(DataGridView, C1FlexGrid))
            End Get
        End Property

        ''' <summary>The value of the row's cell in a column (the column's caption in the header row).</summary>
        Default Public ReadOnly Property Item(ByVal col As Integer) As Object
            Get
                If HeaderOf IsNot Nothing Then Return HeaderOf.Columns(col).HeaderText
                Return Cells(col).Value
            End Get
        End Property

        ''' <summary>The record the row shows (Nothing for the header row or an unbound grid).</summary>
        Public ReadOnly Property DataSource As Object
            Get
                If HeaderOf IsNot Nothing OrElse Grid Is Nothing Then Return Nothing
                Return Grid.ItemAt(Index)
            End Get
        End Property

        Public Property HeightDisplay As Integer
            Get
                Return If(HeaderOf IsNot Nothing, HeaderOf.ColumnHeadersHeight, Height)
            End Get
            Set(ByVal value As Integer)
                If HeaderOf IsNot Nothing Then HeaderOf.ColumnHeadersHeight = Math.Max(4, value) Else Height = Math.Max(MinimumHeight, value)
            End Set
        End Property

        Public Overrides Property Visible As Boolean
            Get
                Return If(HeaderOf IsNot Nothing, HeaderOf.ColumnHeadersVisible, MyBase.Visible)
            End Get
            Set(ByVal value As Boolean)
                If HeaderOf IsNot Nothing Then HeaderOf.ColumnHeadersVisible = value Else MyBase.Visible = value
            End Set
        End Property
    End Class
End Namespace
