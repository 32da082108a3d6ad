' Stand-in for the host's Act.Shared.Windows.Forms.ActFlexGrid: the grid of the host's list views
' and tabs, the grid library's C1FlexGrid (stubs/C1.Win.C1FlexGrid, a WinForms DataGridView).
Namespace Act.Shared.Windows.Forms
    Public Class ActFlexGrid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
    End Class
End Namespace
