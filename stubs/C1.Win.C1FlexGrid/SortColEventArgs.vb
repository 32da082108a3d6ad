' Stand-in for C1.Win.C1FlexGrid.SortColEventArgs: the column the grid has been sorted by, and how.
Namespace C1.Win.C1FlexGrid
    Public Class SortColEventArgs
        Inherits EventArgs

        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Order As SortFlags

        Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
            Me.Col = col : Me.Order = order
        End Sub
    End Class
End Namespace
