' Stands in for GemBox.Spreadsheet's worksheet, its rows and columns: a ClosedXML sheet, indexes from 0.
Namespace GemBox.Spreadsheet
    Public Class ExcelWorksheet
        Friend ReadOnly Sheet As IXLWorksheet
        Private ReadOnly Known As New Dictionary(Of Long, ExcelCell)

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
            Rows = New ExcelRowCollection(Me)
            Cells = New CellRange(Me, 0, 0, XLHelper.MaxRowNumber - 1, XLHelper.MaxColumnNumber - 1)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Sheet.Name
            End Get
        End Property

        Public ReadOnly Property Cells As CellRange
        Public ReadOnly Property Rows As ExcelRowCollection

        Public ReadOnly Property Columns As ExcelColumnCollection
            Get
                Return New ExcelColumnCollection(Me)
            End Get
        End Property

        ''' <summary>The names of ranges of this sheet (its own and the workbook's).</summary>
        Public ReadOnly Property NamedRanges As NamedRangeCollection
            Get
                Return New NamedRangeCollection(Me)
            End Get
        End Property

        Public ReadOnly Property Pictures As ExcelPictureCollection
            Get
                Return New ExcelPictureCollection(Me)
            End Get
        End Property

        Public ReadOnly Property ConditionalFormatting As ConditionalFormatting.ConditionalFormatRuleCollection
            Get
                Return New ConditionalFormatting.ConditionalFormatRuleCollection(Sheet)
            End Get
        End Property

        ''' <summary>The range from the first to the last used cell (A1 alone on an empty sheet).</summary>
        Public Function GetUsedCellRange(ByVal ignoreCellsWithoutValue As Boolean) As CellRange
            Dim used = Sheet.RangeUsed(If(ignoreCellsWithoutValue, XLCellsUsedOptions.Contents, XLCellsUsedOptions.All))
            If used Is Nothing Then Return New CellRange(Me, 0, 0, 0, 0)
            Return New CellRange(Me, used.FirstRow().RowNumber() - 1, used.FirstColumn().ColumnNumber() - 1, used.LastRow().RowNumber() - 1, used.LastColumn().ColumnNumber() - 1)
        End Function

        ''' <summary>The one cell object of a place, so that the same cell compares as the same.</summary>
        Friend Function Cell(ByVal row As Integer, ByVal column As Integer) As ExcelCell
            Dim key = CLng(row) * XLHelper.MaxColumnNumber + column
            If Not Known.ContainsKey(key) Then Known(key) = New ExcelCell(Me, row, column)
            Return Known(key)
        End Function

        ''' <summary>Rows moved: the cells are found anew at their places.</summary>
        Friend Sub Moved()
            Known.Clear()
        End Sub
    End Class

    Public Class ExcelRowCollection
        Private ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(ByVal sheet As ExcelWorksheet)
            Me.Sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelRow
            Get
                Return New ExcelRow(index) With {.Sheet = Sheet}
            End Get
        End Property

        ''' <summary>Inserts a row at the index holding a copy of the source row (values and formats).</summary>
        Public Sub InsertCopy(ByVal index As Integer, ByVal source As ExcelRow)
            Dim from = If(source.Index >= index, source.Index + 1, source.Index)
            Sheet.Sheet.Row(index + 1).InsertRowsAbove(1)
            Dim last = Sheet.Sheet.LastColumnUsed(XLCellsUsedOptions.All)
            If last IsNot Nothing Then Sheet.Sheet.Cell(index + 1, 1).CopyFrom(Sheet.Sheet.Range(from + 1, 1, from + 1, last.ColumnNumber()))
            Sheet.Moved()
        End Sub

        Public Sub Remove(ByVal index As Integer)
            Sheet.Sheet.Row(index + 1).Delete()
            Sheet.Moved()
        End Sub
    End Class

    Public Class ExcelRow
        Public ReadOnly Property Index As Integer
        Friend Sheet As ExcelWorksheet

        ''' <summary>The row's height in twentieths of a point; 0 hides the row.</summary>
        Public Property Height As Integer
            Get
                Return CInt(Sheet.Sheet.Row(Index + 1).Height * 20)
            End Get
            Set(ByVal value As Integer)
                If value = 0 Then Sheet.Sheet.Row(Index + 1).Hide() Else Sheet.Sheet.Row(Index + 1).Height = value / 20
            End Set
        End Property

        Public Function GetHeight(ByVal unit As LengthUnit) As Double
            Return LengthUnitConverter.FromPoints(Sheet.Sheet.Row(Index + 1).Height, unit)
        End Function
        Friend Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class

    Public Class ExcelColumn
        Public ReadOnly Property Index As Integer
        Friend Sheet As ExcelWorksheet

        ''' <summary>The column's width (Excel's character width of 7 pixels and 5 of margin).</summary>
        Public Function GetWidth(ByVal unit As LengthUnit) As Double
            Return LengthUnitConverter.FromPoints((Sheet.Sheet.Column(Index + 1).Width * 7 + 5) * 72 / 96, unit)
        End Function
        Friend Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
    End Class
End Namespace
