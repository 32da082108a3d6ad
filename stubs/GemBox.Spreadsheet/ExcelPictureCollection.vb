' Stands in for GemBox.Spreadsheet's ExcelPictureCollection: the pictures drawn on a sheet.
Namespace GemBox.Spreadsheet
    Public Class ExcelPictureCollection
        Private ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(ByVal sheet As ExcelWorksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>Draws the picture file at its own size with its top left corner at the cell (A1).</summary>
        Public Function Add(ByVal fileName As String, ByVal cellName As String) As ExcelPicture
            Dim picture = Sheet.Sheet.AddPicture(fileName)
            picture.MoveTo(Sheet.Sheet.Cell(cellName))
            Return New ExcelPicture(picture)
        End Function

        ''' <summary>Draws the picture file at its own size with its top left corner at the anchor cell.</summary>
        Public Function Add(ByVal fileName As String, ByVal anchor As AnchorCell) As ExcelPicture
            Dim picture = Sheet.Sheet.AddPicture(fileName)
            picture.MoveTo(Sheet.Sheet.Cell(anchor.Row.Index + 1, anchor.Column.Index + 1))
            Return New ExcelPicture(picture)
        End Function
    End Class
End Namespace
