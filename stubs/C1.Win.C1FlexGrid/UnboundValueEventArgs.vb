' Stand-in for C1.Win.C1FlexGrid.UnboundValueEventArgs: the value of a cell of a column that no
' property of the records fills, asked of the grid's owner.
Namespace C1.Win.C1FlexGrid
    Public Class UnboundValueEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Value As Object

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class
End Namespace
