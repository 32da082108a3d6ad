' Stands in for GemBox.Spreadsheet's PdfSaveOptions: a workbook saved as PDF.
Namespace GemBox.Spreadsheet
    Public Class PdfSaveOptions
        Public Property SelectionType As SelectionType = SelectionType.ActiveSheet
    End Class
End Namespace
