' Stands in for GemBox.Spreadsheet's SelectionType: which sheets a PDF holds.
Namespace GemBox.Spreadsheet
    Public Enum SelectionType
        ActiveSheet
        EntireFile
        EntireWorkbook = EntireFile
    End Enum
End Namespace
