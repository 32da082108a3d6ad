' Stands in for GemBox.Spreadsheet's ExcelColumnCollection: a sheet's columns by index (from 0).
Namespace GemBox.Spreadsheet
    Public Class ExcelColumnCollection
        Private ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(ByVal sheet As ExcelWorksheet)
            Me.Sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelColumn
            Get
                Return New ExcelColumn(index) With {.Sheet = Sheet}
            End Get
        End Property
    End Class
End Namespace
