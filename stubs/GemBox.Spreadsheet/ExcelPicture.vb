' Stands in for GemBox.Spreadsheet's ExcelPicture: a picture drawn on a sheet.
Namespace GemBox.Spreadsheet
    Public Class ExcelPicture
        Public ReadOnly Property Position As ExcelDrawingPosition

        Friend Sub New(ByVal picture As Drawings.IXLPicture)
            Position = New ExcelDrawingPosition(picture)
        End Sub
    End Class
End Namespace
