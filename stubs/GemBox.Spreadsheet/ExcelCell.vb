' Stands in for GemBox.Spreadsheet's cell and its style (the fill that the parts copy): a ClosedXML
' cell at a row and column from 0.
Namespace GemBox.Spreadsheet
    ''' <summary>
    ''' Each cell keeps its sheet, row and column, and finds its ClosedXML cell anew on every access
    ''' by adding 1 to both indexes. Reading a value turns a blank into Nothing and text or an error
    ''' into a string. A style carries only the fill's pattern and its two colours between cells.
    ''' </summary>
    Public Class ExcelCell
        Private ReadOnly Sheet As ExcelWorksheet
        Public ReadOnly Property Row As ExcelRow
        Public ReadOnly Property Column As ExcelColumn

        Friend Sub New(ByVal sheet As ExcelWorksheet, ByVal row As Integer, ByVal column As Integer)
            Me.Sheet = sheet
            Me.Row = New ExcelRow(row) With {.Sheet = sheet}
            Me.Column = New ExcelColumn(column) With {.Sheet = sheet}
        End Sub

        Private ReadOnly Property Cell As IXLCell
            Get
                Return Sheet.Sheet.Cell(Row.Index + 1, Column.Index + 1)
            End Get
        End Property

        ''' <summary>Nothing for an empty cell, else its text, number, boolean or date.</summary>
        Public Property Value As Object
            Get
                Dim v = Cell.Value
                If v.IsBlank Then Return Nothing
                If v.IsNumber Then Return v.GetNumber()
                If v.IsBoolean Then Return v.GetBoolean()
                If v.IsDateTime Then Return v.GetDateTime()
                If v.IsTimeSpan Then Return v.GetTimeSpan()
                Return v.ToString()
            End Get
            Set(ByVal value As Object)
                If value Is Nothing Then Cell.Clear(XLClearOptions.Contents) Else Cell.Value = XLCellValue.FromObject(value)
            End Set
        End Property

        Public Property Style As CellStyle
            Get
                Return New CellStyle(Cell.Style)
            End Get
            Set(ByVal value As CellStyle)
                Cell.Style = value.Style
            End Set
        End Property

        ''' <summary>The merged range that holds the cell, else Nothing.</summary>
        Public ReadOnly Property MergedRange As CellRange
            Get
                If Not Cell.IsMerged() Then Return Nothing
                Dim m = Cell.MergedRange()
                Return New CellRange(Sheet, m.FirstRow().RowNumber() - 1, m.FirstColumn().ColumnNumber() - 1, m.LastRow().RowNumber() - 1, m.LastColumn().ColumnNumber() - 1)
            End Get
        End Property

        ''' <summary>The cell's name, as A1.</summary>
        Public ReadOnly Property Name As String
            Get
                Return ToString()
            End Get
        End Property

        ''' <summary>The cell's name, as A1.</summary>
        Public Overrides Function ToString() As String
            Return CellRange.RowColumnToPosition(Row.Index, Column.Index)
        End Function
    End Class

    Public Class CellStyle
        Friend ReadOnly Style As IXLStyle

        Friend Sub New(ByVal style As IXLStyle)
            Me.Style = style
        End Sub

        ''' <summary>The fill; set, the cell takes the fill's pattern and colours.</summary>
        Public Property FillPattern As FillPattern
            Get
                Return New FillPattern(Style.Fill.PatternType, Style.Fill.BackgroundColor, Style.Fill.PatternColor)
            End Get
            Set(ByVal value As FillPattern)
                Style.Fill.PatternType = value.PatternType
                Style.Fill.BackgroundColor = value.BackgroundColor
                Style.Fill.PatternColor = value.PatternColor
            End Set
        End Property
    End Class

    Public Class FillPattern
        Friend ReadOnly PatternType As XLFillPatternValues
        Friend ReadOnly BackgroundColor As XLColor
        Friend ReadOnly PatternColor As XLColor

        Friend Sub New(ByVal patternType As XLFillPatternValues, ByVal backgroundColor As XLColor, ByVal patternColor As XLColor)
            Me.PatternType = patternType : Me.BackgroundColor = backgroundColor : Me.PatternColor = patternColor
        End Sub
    End Class
End Namespace
