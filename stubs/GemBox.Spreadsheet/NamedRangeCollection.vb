' Stands in for GemBox.Spreadsheet's NamedRangeCollection: the defined names of a sheet's ranges.
Namespace GemBox.Spreadsheet
    Public Class NamedRangeCollection
        Implements IEnumerable

        Private ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(ByVal sheet As ExcelWorksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>The sheet's own names, then the workbook's names of ranges on this sheet.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim names = Sheet.Sheet.DefinedNames.Concat(Sheet.Sheet.Workbook.DefinedNames)
            Return (From n In names Let r = n.Ranges.FirstOrDefault()
                    Where r IsNot Nothing AndAlso r.Worksheet Is Sheet.Sheet
                    Select New NamedRange(n.Name, New CellRange(Sheet, r.FirstRow().RowNumber() - 1, r.FirstColumn().ColumnNumber() - 1, r.LastRow().RowNumber() - 1, r.LastColumn().ColumnNumber() - 1))).GetEnumerator()
        End Function
    End Class
End Namespace
