' Stand-in for the host's Act.Shared.Windows.Forms.ActFlexGrid: the grid of the host's list views
' and tabs, a plain WinForms DataGridView.
Namespace Act.Shared.Windows.Forms
    Public Class ActFlexGrid
        Inherits System.Windows.Forms.DataGridView
    End Class
End Namespace
