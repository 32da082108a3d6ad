' Stand-in for C1.Win.C1FlexGrid.RowColEventArgs: the cell (row, counting the header row, and column)
' of an edit the grid is about to start; Cancel keeps it from starting.
Namespace C1.Win.C1FlexGrid
    Public Class RowColEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class
End Namespace
