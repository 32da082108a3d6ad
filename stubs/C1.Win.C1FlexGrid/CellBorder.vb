' Stand-in for C1.Win.C1FlexGrid.CellBorder: the border a cell style asks for.
Namespace C1.Win.C1FlexGrid
    Public Class CellBorder
        Public Property Direction As BorderDirEnum = BorderDirEnum.Both
        Public Property Style As BorderStyleEnum = BorderStyleEnum.Flat
        Public Property Color As Color = SystemColors.ControlDark
    End Class
End Namespace
