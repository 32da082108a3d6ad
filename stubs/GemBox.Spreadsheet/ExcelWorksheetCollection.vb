' Stands in for GemBox.Spreadsheet's ExcelWorksheetCollection (the rest of it is in ExcelFile.vb): a copy of
' a sheet of any workbook added after the others.
Namespace GemBox.Spreadsheet
    Partial Public Class ExcelWorksheetCollection
        ''' <summary>A copy of the sheet (values, formats, row heights, pictures) under a new name, after the others.</summary>
        Public Function AddCopy(ByVal name As String, ByVal source As ExcelWorksheet) As ExcelWorksheet
            source.Sheet.CopyTo(File.Book, name)
            Return Item(Count - 1)
        End Function
    End Class
End Namespace
