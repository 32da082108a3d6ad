' Stand-in for C1.Win.C1FlexGrid.C1FlexGrid, a grid bound to a list of records: a WinForms
' DataGridView whose column headers are the fixed row 0, so data row i shows record i - 1 of the
' data source. Columns are named after what they show: a property of the records, or a value asked
' of the owner through GetUnboundValue. Styles colour the cells they are set on.
Namespace C1.Win.C1FlexGrid
    Public Class C1FlexGrid
        Inherits DataGridView

        Private _dataSource As Object
        Private _items As IList = New List(Of Object)
        Private ReadOnly _cellStyles As New Dictionary(Of Point, CellStyle)

        ''' <summary>Raised after the grid has read its data source again.</summary>
        Public Event AfterDataRefresh As System.ComponentModel.ListChangedEventHandler
        ''' <summary>Raised when the selection changes.</summary>
        Public Event SelChange As EventHandler
        ''' <summary>Raised before the grid handles a mouse press; Cancel keeps it from handling it.</summary>
        Public Event BeforeMouseDown(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs)
        ''' <summary>Raised after the rows have been sorted by a column, and after a column's width has changed.</summary>
        Public Event AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs)
        Public Event AfterResizeColumn(ByVal sender As Object, ByVal e As RowColEventArgs)
        ''' <summary>Raised before a cell's edit starts; Cancel keeps it from starting.</summary>
        Public Event StartEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        ''' <summary>Asks the value of a cell of a column that no property of the records fills.</summary>
        Public Event GetUnboundValue(ByVal sender As Object, ByVal e As UnboundValueEventArgs)

        Public Sub New()
            RowTemplate = New Row
            AllowUserToAddRows = False
            RowHeadersVisible = False
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            AddHandler Styles.Highlight.Changed, Sub()
                                                     If Not Styles.Highlight.BackColor.IsEmpty Then DefaultCellStyle.SelectionBackColor = Styles.Highlight.BackColor
                                                     If Not Styles.Highlight.ForeColor.IsEmpty Then DefaultCellStyle.SelectionForeColor = Styles.Highlight.ForeColor
                                                 End Sub
            AddHandler Styles.EmptyArea.Changed, Sub() If Not Styles.EmptyArea.BackColor.IsEmpty Then BackgroundColor = Styles.EmptyArea.BackColor
            AddHandler Styles.Cleared, Sub()
                                           For Each p In _cellStyles.Keys.ToList()
                                               If p.Y < Rows.Count AndAlso p.X < Columns.Count Then SetCellStyle(p.Y, p.X, Nothing)
                                           Next
                                           _cellStyles.Clear()
                                       End Sub
        End Sub

        ''' <summary>The header row and the data rows.</summary>
        Public Shadows ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As New CellStyleCollection
        Public Property DrawMode As DrawModeEnum = DrawModeEnum.Normal

        ''' <summary>The grid's own rows (without the header row).</summary>
        Friend ReadOnly Property BaseRows As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property

        ''' <summary>The list of records the grid shows; setting it reads the records into the rows.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                RefreshData()
            End Set
        End Property

        ''' <summary>Record i of the data source (Nothing out of range).</summary>
        Friend Function ItemAt(ByVal index As Integer) As Object
            Return If(index >= 0 AndAlso index < _items.Count, _items(index), Nothing)
        End Function

        Private Sub RefreshData()
            MyBase.Rows.Clear()
            _cellStyles.Clear()
            Dim source = _dataSource
            If TypeOf source Is System.ComponentModel.IListSource Then source = CType(source, System.ComponentModel.IListSource).GetList()
            _items = If(TryCast(source, IList), If(TypeOf source Is IEnumerable, CType(source, IEnumerable).Cast(Of Object)().ToList(), New List(Of Object)))
            Dim props = If(_dataSource Is Nothing, Nothing, ListBindingHelper.GetListItemProperties(_dataSource))
            FillRows(props)
            ' The records in the order of the sorted column, if any: a row shows record Index - 1.
            Dim sortCol = If(SortColumnName Is Nothing, -1, If(Columns(SortColumnName)?.Index, -1))
            If sortCol >= 0 Then
                Dim keys = Enumerable.Range(0, _items.Count).Select(Function(i) New KeyValuePair(Of Object, Object)(_items(i), MyBase.Rows(i).Cells(sortCol).Value)).ToList()
                keys.Sort(Function(a, b) If(SortDirection = SortFlags.Descending, -1, 1) * CompareValues(a.Value, b.Value))
                _items = keys.Select(Function(k) k.Key).ToList()
                FillRows(props)
            End If
            RaiseEvent AfterDataRefresh(Me, New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
        End Sub

        ''' <summary>What record i shows in column c: its property of the column's name, else the owner's value.</summary>
        Private Function CellValue(ByVal i As Integer, ByVal c As Integer, ByVal props As System.ComponentModel.PropertyDescriptorCollection) As Object
            Dim prop = props?.Find(Columns(c).Name, True)
            If prop IsNot Nothing Then Return prop.GetValue(_items(i))
            Dim e As New UnboundValueEventArgs(i + Rows.Fixed, c)
            RaiseEvent GetUnboundValue(Me, e)
            Return e.Value
        End Function

        ''' <summary>A row for each record, each cell read.</summary>
        Private Sub FillRows(ByVal props As System.ComponentModel.PropertyDescriptorCollection)
            MyBase.Rows.Clear()
            If Columns.Count > 0 AndAlso _items.Count > 0 Then MyBase.Rows.Add(_items.Count)
            For c = 0 To Columns.Count - 1
                FillColumn(c, props)
            Next
        End Sub

        ''' <summary>Reads a column's values again for every row (a column named anew shows that field).</summary>
        Friend Sub FillColumn(ByVal c As Integer, Optional ByVal props As System.ComponentModel.PropertyDescriptorCollection = Nothing)
            If props Is Nothing AndAlso _dataSource IsNot Nothing Then props = ListBindingHelper.GetListItemProperties(_dataSource)
            For Each row As DataGridViewRow In MyBase.Rows
                row.Cells(c).Value = CellValue(row.Index, c, props)
            Next
        End Sub

        Protected Overrides Sub OnColumnNameChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnNameChanged(e)
            FillColumn(e.Column.Index)
        End Sub

        ''' <summary>The column the rows are sorted by (Nothing: the data source's order), and how.</summary>
        Friend SortColumnName As String
        Friend SortDirection As SortFlags

        ''' <summary>Sorts the records by a column (None: back to the data source's order).</summary>
        Public Overloads Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            For Each c As DataGridViewColumn In Columns
                c.HeaderCell.SortGlyphDirection = Windows.Forms.SortOrder.None
            Next
            SortColumnName = If(flags = SortFlags.None, Nothing, Columns(col).Name)
            SortDirection = flags
            If flags <> SortFlags.None Then Columns(col).HeaderCell.SortGlyphDirection = If(flags = SortFlags.Descending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
            RefreshData()
            RaiseEvent AfterSort(Me, New SortColEventArgs(col, flags))
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, e.Column.Index))
        End Sub

        Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
            Dim noA = a Is Nothing OrElse IsDBNull(a), noB = b Is Nothing OrElse IsDBNull(b)
            If noA OrElse noB Then Return If(noA, 0, 1) - If(noB, 0, 1)
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return CType(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>A click on a column header sorts by it, ascending, then descending.</summary>
        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            e.Column.SortMode = DataGridViewColumnSortMode.Programmatic
            MyBase.OnColumnAdded(e)
        End Sub

        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            Sort(If(SortColumnName = Columns(e.ColumnIndex).Name AndAlso SortDirection = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending), e.ColumnIndex)
        End Sub

        ''' <summary>The value of a cell; row 0 holds the column captions.</summary>
        Default Public Shadows Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If row = 0 Then Return Columns(col).HeaderText
                Return MyBase.Rows(row - Rows.Fixed).Cells(col).Value
            End Get
            Set(ByVal value As Object)
                If row = 0 Then Columns(col).HeaderText = CStr(value) Else MyBase.Rows(row - Rows.Fixed).Cells(col).Value = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return Item(row, Columns(colName).Index)
            End Get
            Set(ByVal value As Object)
                Item(row, Columns(colName).Index) = value
            End Set
        End Property

        ''' <summary>Paints a cell in the style (its colours and font).</summary>
        Public Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            _cellStyles(New Point(col, row)) = style
            Dim cell As DataGridViewCell = If(row = 0, Columns(col).HeaderCell, MyBase.Rows(row - Rows.Fixed).Cells(col))
            If style Is Nothing Then
                cell.Style = Nothing
                Return
            End If
            If Not style.BackColor.IsEmpty Then cell.Style.BackColor = style.BackColor
            If Not style.ForeColor.IsEmpty Then cell.Style.ForeColor = style.ForeColor
            If style.Font IsNot Nothing Then cell.Style.Font = style.Font
        End Sub

        ''' <summary>The style set on a cell, Nothing if none.</summary>
        Public Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Dim style As CellStyle = Nothing
            _cellStyles.TryGetValue(New Point(col, row), style)
            Return style
        End Function

        ''' <summary>What lies under the point: the header row is row 0.</summary>
        Public Shadows Function HitTest(ByVal x As Integer, ByVal y As Integer) As Global.C1.Win.C1FlexGrid.HitTestInfo
            Dim info = MyBase.HitTest(x, y)
            Select Case info.Type
                Case DataGridViewHitTestType.ColumnHeader
                    Return New Global.C1.Win.C1FlexGrid.HitTestInfo(HitTestTypeEnum.ColumnHeader, 0, info.ColumnIndex)
                Case DataGridViewHitTestType.Cell
                    Return New Global.C1.Win.C1FlexGrid.HitTestInfo(HitTestTypeEnum.Cell, info.RowIndex + Rows.Fixed, info.ColumnIndex)
                Case DataGridViewHitTestType.RowHeader
                    Return New Global.C1.Win.C1FlexGrid.HitTestInfo(HitTestTypeEnum.RowHeader, info.RowIndex + Rows.Fixed, -1)
            End Select
            Return New Global.C1.Win.C1FlexGrid.HitTestInfo(HitTestTypeEnum.None, -1, -1)
        End Function

        ''' <summary>Selects a data row (from 1) and makes the cell at the column current.</summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            If row < Rows.Fixed OrElse row >= Rows.Count OrElse Columns.Count = 0 Then Return
            Dim r = MyBase.Rows(row - Rows.Fixed)
            If Not r.Visible Then Return
            Dim c = Columns.Cast(Of DataGridViewColumn)().Where(Function(x) x.Visible).OrderBy(Function(x) If(x.Index = col, -1, x.Index)).FirstOrDefault()
            If c Is Nothing Then Return
            ClearSelection()
            CurrentCell = r.Cells(c.Index)
            r.Selected = True
        End Sub

        ''' <summary>The selected rows (from 1) and columns; -1 when nothing is selected.</summary>
        Public ReadOnly Property Selection As CellRange
            Get
                Dim sel = SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index).ToList()
                If sel.Count = 0 AndAlso CurrentCell IsNot Nothing Then sel.Add(CurrentCell.RowIndex)
                If sel.Count = 0 Then Return New CellRange With {.TopRow = -1, .BottomRow = -1, .LeftCol = -1, .RightCol = -1}
                Dim col = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
                Return New CellRange With {.TopRow = sel.Min() + Rows.Fixed, .BottomRow = sel.Max() + Rows.Fixed, .LeftCol = col, .RightCol = col}
            End Get
        End Property

        ''' <summary>The first data row shown at the top of the scrolled area.</summary>
        Public Property TopRow As Integer
            Get
                Return If(FirstDisplayedScrollingRowIndex < 0, -1, FirstDisplayedScrollingRowIndex + Rows.Fixed)
            End Get
            Set(ByVal value As Integer)
                If value >= Rows.Fixed AndAlso value < Rows.Count Then FirstDisplayedScrollingRowIndex = value - Rows.Fixed
            End Set
        End Property

        ''' <summary>The last data row shown in the scrolled area.</summary>
        Public ReadOnly Property BottomRow As Integer
            Get
                Return If(TopRow < 0, -1, TopRow + Math.Max(DisplayedRowCount(False), 1) - 1)
            End Get
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim before As New BeforeMouseDownEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            RaiseEvent BeforeMouseDown(Me, before)
            If Not before.Cancel Then MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim args As New RowColEventArgs(e.RowIndex + Rows.Fixed, e.ColumnIndex)
            RaiseEvent StartEdit(Me, args)
            e.Cancel = args.Cancel
            If Not e.Cancel Then MyBase.OnCellBeginEdit(e)
        End Sub

        ' Mono's grid moves its current cell to the first row (through none) when it gets its window or
        ' another binding context; C1's keeps its row, so the row is kept and the moves go unheard.
        Private Rebinding As Boolean

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            KeepRow(Sub() MyBase.OnHandleCreated(e))
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            KeepRow(Sub() MyBase.OnBindingContextChanged(e))
        End Sub

        Private Sub KeepRow(ByVal rebind As Action)
            Dim cell = CurrentCellAddress
            Rebinding = True
            Try
                rebind()
                If cell.Y >= 0 AndAlso cell.Y < MyBase.Rows.Count AndAlso CurrentCellAddress <> cell Then CurrentCell = MyBase.Rows(cell.Y).Cells(cell.X)
            Finally
                Rebinding = False
            End Try
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            If Not Rebinding Then MyBase.OnCurrentCellChanged(e)
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            RaiseEvent SelChange(Me, e)
        End Sub
    End Class
End Namespace
