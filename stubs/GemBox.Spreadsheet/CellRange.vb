' Stands in for GemBox.Spreadsheet's cell range: a rectangle of a sheet's cells, indexes from 0,
' named as in A1:B2.
Namespace GemBox.Spreadsheet
    ''' <summary>
    ''' Keeps a sheet and four 0-based corner indexes, and maps each cell, subrange or A1 name onto
    ''' them. Cells come from the sheet's Cell, so the same place always gives the same object.
    ''' Merging goes through a ClosedXML range built by adding 1 to each index. Setting Value or
    ''' Style writes every cell one by one, while reading either gives only the first cell's.
    ''' </summary>
    Public Class CellRange
        Implements IEnumerable
        Private ReadOnly Sheet As ExcelWorksheet
        Public ReadOnly Property FirstRowIndex As Integer
        Public ReadOnly Property FirstColumnIndex As Integer
        Public ReadOnly Property LastRowIndex As Integer
        Public ReadOnly Property LastColumnIndex As Integer

        Friend Sub New(ByVal sheet As ExcelWorksheet, ByVal firstRow As Integer, ByVal firstColumn As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer)
            Me.Sheet = sheet
            FirstRowIndex = firstRow : FirstColumnIndex = firstColumn : LastRowIndex = lastRow : LastColumnIndex = lastColumn
        End Sub

        Public ReadOnly Property Height As Integer
            Get
                Return LastRowIndex - FirstRowIndex + 1
            End Get
        End Property

        Public ReadOnly Property Width As Integer
            Get
                Return LastColumnIndex - FirstColumnIndex + 1
            End Get
        End Property

        Public ReadOnly Property StartPosition As String
            Get
                Return RowColumnToPosition(FirstRowIndex, FirstColumnIndex)
            End Get
        End Property

        Public ReadOnly Property EndPosition As String
            Get
                Return RowColumnToPosition(LastRowIndex, LastColumnIndex)
            End Get
        End Property

        ''' <summary>A cell by its row and column within the range.</summary>
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As ExcelCell
            Get
                Return Sheet.Cell(FirstRowIndex + row, FirstColumnIndex + column)
            End Get
        End Property

        ''' <summary>A cell by its place in the range, row after row.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelCell
            Get
                Return Item(index \ Width, index Mod Width)
            End Get
        End Property

        ''' <summary>A cell by its name (A1) within the range.</summary>
        Default Public ReadOnly Property Item(ByVal position As String) As ExcelCell
            Get
                Dim row, column As Integer
                PositionToRowColumn(position, row, column)
                Return Item(row, column)
            End Get
        End Property

        ''' <summary>The range named as in A1:B2 (or one cell, A1) within this one.</summary>
        Public Function GetSubrange(ByVal name As String) As CellRange
            Dim ends = name.Replace("$", "").Split(":"c)
            Dim r1, c1, r2, c2 As Integer
            PositionToRowColumn(ends(0), r1, c1)
            PositionToRowColumn(ends(ends.Length - 1), r2, c2)
            Return New CellRange(Sheet, FirstRowIndex + r1, FirstColumnIndex + c1, FirstRowIndex + r2, FirstColumnIndex + c2)
        End Function

        Public Function GetSubrangeRelative(ByVal row As Integer, ByVal column As Integer, ByVal width As Integer, ByVal height As Integer) As CellRange
            Return New CellRange(Sheet, FirstRowIndex + row, FirstColumnIndex + column, FirstRowIndex + row + height - 1, FirstColumnIndex + column + width - 1)
        End Function

        Private ReadOnly Property Range As IXLRange
            Get
                Return Sheet.Sheet.Range(FirstRowIndex + 1, FirstColumnIndex + 1, LastRowIndex + 1, LastColumnIndex + 1)
            End Get
        End Property

        Public Property Merged As Boolean
            Get
                Return Range.IsMerged()
            End Get
            Set(ByVal value As Boolean)
                If value Then Range.Merge() Else Range.Unmerge()
            End Set
        End Property

        ''' <summary>The first cell's value; set, every cell's.</summary>
        Public Property Value As Object
            Get
                Return Item(0).Value
            End Get
            Set(ByVal value As Object)
                For i = 0 To Height * Width - 1
                    Item(i).Value = value
                Next
            End Set
        End Property

        ''' <summary>The first cell's style; set, every cell's.</summary>
        Public Property Style As CellStyle
            Get
                Return Item(0).Style
            End Get
            Set(ByVal value As CellStyle)
                For i = 0 To Height * Width - 1
                    Item(i).Style = value
                Next
            End Set
        End Property

        ''' <summary>The range's cells, row after row.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Width * Height).Select(Function(i) Item(i)).GetEnumerator()
        End Function

        Public Shared Sub PositionToRowColumn(ByVal position As String, ByRef row As Integer, ByRef column As Integer)
            Dim name = position.Replace("$", "").ToUpperInvariant()
            Dim letters = name.TakeWhile(Function(ch) Char.IsLetter(ch)).Count()
            column = XLHelper.GetColumnNumberFromLetter(name.Substring(0, letters)) - 1
            row = CInt(name.Substring(letters)) - 1
        End Sub

        Public Shared Function RowColumnToPosition(ByVal row As Integer, ByVal column As Integer) As String
            Return XLHelper.GetColumnLetterFromNumber(column + 1) & (row + 1)
        End Function
    End Class
End Namespace
