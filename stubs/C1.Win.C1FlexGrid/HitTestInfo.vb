' Stand-in for C1.Win.C1FlexGrid.HitTestInfo: what lies under a point of the grid.
Namespace C1.Win.C1FlexGrid
    Public Class HitTestInfo
        Public ReadOnly Property Type As HitTestTypeEnum
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Friend Sub New(ByVal type As HitTestTypeEnum, ByVal row As Integer, ByVal column As Integer)
            Me.Type = type
            Me.Row = row
            Me.Column = column
        End Sub
    End Class
End Namespace
