' Stands in for Excel's automation object Range: cells of a sheet, their address and value, and Find
' and FindNext, which go through the range's cells row by row from the cell after the starting one,
' wrapping round, for a value that holds the text (in any case); its cells by row and column, their
' shown text, and its rows and columns counted; its cells one by one.
Namespace Excel
    Public Class Range
        Implements IEnumerable
        Friend ReadOnly Block As IXLRange
        Private ReadOnly Area As IXLRange

        Friend Sub New(ByVal cells As IXLRange, Optional ByVal area As IXLRange = Nothing)
            Me.Block = cells
            Me.Area = If(area, cells)
        End Sub

        ''' <summary>The absolute address: "$A$1", or "$A$1:$C$4" for more cells than one.</summary>
        Public ReadOnly Property Address As String
            Get
                Dim first = Block.FirstCell().Address.ToStringFixed()
                Return If(Block.RangeAddress.FirstAddress.Equals(Block.RangeAddress.LastAddress), first, first & ":" & Block.LastCell().Address.ToStringFixed())
            End Get
        End Property

        ''' <summary>The first cell's value: its text, number, truth or date; Nothing when empty. Setting it sets
        ''' every cell's.</summary>
        Public Property Value As Object
            Get
                Dim v = Block.FirstCell().Value
                If v.IsText Then Return v.GetText()
                If v.IsNumber Then Return v.GetNumber()
                If v.IsBoolean Then Return v.GetBoolean()
                If v.IsDateTime Then Return v.GetDateTime()
                Return Nothing
            End Get
            Set(ByVal value As Object)
                For Each c In Block.Cells()
                    c.Value = If(value Is Nothing, Blank.Value, XLCellValue.FromObject(value, Globalization.CultureInfo.CurrentCulture))
                Next
            End Set
        End Property

        ''' <summary>The font of its cells.</summary>
        Public ReadOnly Property Font As Font
            Get
                Return New Font(Block)
            End Get
        End Property

        ''' <summary>A border of its cells (by Excel's XlBordersIndex: 7 left, 8 top, 9 bottom, 10 right).</summary>
        Public ReadOnly Property Borders(ByVal Index As Integer) As Border
            Get
                Return New Border(Block, Index)
            End Get
        End Property

        ''' <summary>The first cell after the range's first one whose value holds the text; Nothing when none.
        ''' LookIn (values or formulas) is taken as Excel takes it: the values are searched.</summary>
        Public Function Find(ByVal What As Object, Optional ByVal LookIn As Object = Nothing) As Range
            Return NextMatch(CStr(What), Area.FirstCell())
        End Function

        ''' <summary>The next cell after the given one that holds the text of the last Find.</summary>
        Public Function FindNext(Optional ByVal After As Range = Nothing) As Range
            Return NextMatch(LastWhat, If(After Is Nothing, Area.FirstCell(), After.Block.FirstCell()))
        End Function

        Private LastWhat As String

        ''' <summary>The cell at a row and a column of the range, counted from 1.</summary>
        Public ReadOnly Property Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
            Get
                Return New Range(Block.Cell(Row, Column).AsRange())
            End Get
        End Property

        ''' <summary>Its cells (the range itself, counted by cells).</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Block, Area)
            End Get
        End Property

        ''' <summary>Its cells one by one, row by row (For Each).</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Block.Cells().Select(Function(c) New Range(c.AsRange())).GetEnumerator()
        End Function

        ''' <summary>The first cell's text as it is shown.</summary>
        Public ReadOnly Property Text As String
            Get
                Return Block.FirstCell().GetFormattedString()
            End Get
        End Property

        ''' <summary>What Count counts: the cells, or the rows or the columns the range was taken as.</summary>
        Private CountOf As String = "Cells"

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Block, Area) With {.CountOf = "Rows"}
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Block, Area) With {.CountOf = "Columns"}
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case CountOf
                    Case "Rows" : Return Block.RowCount()
                    Case "Columns" : Return Block.ColumnCount()
                    Case Else : Return Block.Cells().Count()
                End Select
            End Get
        End Property

        Private Function NextMatch(ByVal what As String, ByVal after As IXLCell) As Range
            LastWhat = what
            Dim cells = Area.Cells().ToList()
            Dim start = cells.FindIndex(Function(c) c.Address.Equals(after.Address))
            For i = 1 To cells.Count
                Dim c = cells((start + i) Mod cells.Count)
                If c.GetFormattedString().IndexOf(what, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Dim found As New Range(c.AsRange(), Area)
                    found.LastWhat = what
                    Return found
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
