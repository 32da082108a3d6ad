' Stand-in for C1.Win.C1FlexGrid.Column: a column of the grid, named after the field it shows.
Namespace C1.Win.C1FlexGrid
    Public Class Column
        Private ReadOnly _col As DataGridViewColumn

        Friend Sub New(ByVal col As DataGridViewColumn)
            _col = col
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return _col.Index
            End Get
        End Property

        Public Property Name As String
            Get
                Return _col.Name
            End Get
            Set(ByVal value As String)
                _col.Name = value
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _col.HeaderText
            End Get
            Set(ByVal value As String)
                _col.HeaderText = value
            End Set
        End Property

        ''' <summary>The type of the column's values; Nothing for a column that shows no field.</summary>
        Public Property DataType As Type
            Get
                Return _col.ValueType
            End Get
            Set(ByVal value As Type)
                _col.ValueType = value
            End Set
        End Property

        Public Property Format As String
            Get
                Return _col.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                _col.DefaultCellStyle.Format = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _col.Width
            End Get
            Set(ByVal value As Integer)
                _col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                _col.Width = value
            End Set
        End Property

        ''' <summary>How the grid's rows are sorted by this column (None when by another or none).</summary>
        Public ReadOnly Property Sort As SortFlags
            Get
                ' Sort is read-only in this stub; in C1FlexGrid it can also be set, to give the
                ' column's sort order.
                Dim grid = TryCast(_col.DataGridView, C1FlexGrid)
                Return If(grid IsNot Nothing AndAlso grid.SortColumnName = _col.Name, grid.SortDirection, SortFlags.None)
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _col.Visible
            End Get
            Set(ByVal value As Boolean)
                _col.Visible = value
            End Set
        End Property
    End Class
End Namespace
