' Stands in for GemBox.Spreadsheet's AnchorCell: the cell a drawing's corner is fixed to.
Namespace GemBox.Spreadsheet
    Public Class AnchorCell
        Friend ReadOnly Column As ExcelColumn
        Friend ReadOnly Row As ExcelRow

        Public Sub New(ByVal column As ExcelColumn, ByVal row As ExcelRow, ByVal keepSize As Boolean)
            Me.Column = column
            Me.Row = row
        End Sub
    End Class
End Namespace
