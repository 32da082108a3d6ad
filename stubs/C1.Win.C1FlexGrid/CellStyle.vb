' Stand-in for C1.Win.C1FlexGrid.CellStyle: a named set of colours, font and border that the grid
' paints the cells given it with (C1FlexGrid.SetCellStyle).
Namespace C1.Win.C1FlexGrid
    Public Class CellStyle
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _font As Font

        ''' <summary>Raised when a colour or the font changes, so the grid repaints the cells in this style.</summary>
        Friend Event Changed As EventHandler

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Border As New CellBorder

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(ByVal value As Color)
                _backColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(ByVal value As Color)
                _foreColor = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(ByVal value As Font)
                _font = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class
End Namespace
