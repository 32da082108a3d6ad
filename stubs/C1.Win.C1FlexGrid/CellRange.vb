' Stand-in for C1.Win.C1FlexGrid.CellRange: the selected block of rows and columns.
Namespace C1.Win.C1FlexGrid
    Public Structure CellRange
        Public TopRow As Integer
        Public BottomRow As Integer
        Public LeftCol As Integer
        Public RightCol As Integer
    End Structure
End Namespace
