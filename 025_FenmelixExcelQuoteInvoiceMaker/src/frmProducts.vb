' Lets the user pick and order the products of one opportunity, then writes each chosen product to
' a stream through frmSales.WriteProductData. On load the products come from
' Module1.GetSortedListOfOppProducts, and iOrder holds indexes into that list. Each row's first
' column shows its ProductList index, so reordering only rebuilds iOrder from the row texts and
' repopulates the list. OK walks the rows top to bottom, so products are written in the displayed
' order. Window size and column widths are read from the add-on settings on open and saved back on
' close.
Imports Act.Framework.Opportunities
Imports Act.Shared
Imports Fenmelix.ACTExpo
Imports Windows = System.Windows

Friend Class frmProducts
	Inherits System.Windows.Forms.Form

    Private _Opp As Act.Framework.Opportunities.Opportunity
    Private ProductList As List(Of OpportunityProduct)
    Private lvItem As ListViewItem
    ''' <summary>
    ''' Row order as indexes into ProductList. After load it is 0 to Count-1, and MoveUp/MoveDown
    ''' rewrite it from the current row texts.
    ''' </summary>
    Private iOrder As Int32()
    ''' <summary>
    ''' Supplied by the caller and only passed on to frmSales.WriteProductData.
    ''' </summary>
    Private _sWriter As System.IO.StreamWriter

    Public Sub New(ByVal Opp As Act.Framework.Opportunities.Opportunity, ByVal sWriter As System.IO.StreamWriter)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _Opp = Opp
        _sWriter = sWriter

        ' The size comes from the stored settings and is converted implicitly to Integer;
        ' FormClosed writes it back.
        Me.Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PRODUCT_WINDOW_WITH)
        Me.Height = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PRODUCT_WINDOW_HEIGHT)
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmProducts_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Saving only in the Normal state keeps a maximized or minimized size from becoming the
        ' next opening size.
        If Me.WindowState = FormWindowState.Normal Then
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCT_WINDOW_WITH, CStr(Me.Width))
            Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCT_WINDOW_HEIGHT, CStr(Me.Height))
            For K As Integer = 0 To Me.lvwProducts.Columns.Count - 1
                ' Each column width goes under its own key PRODUCT_COLUMN(K), the same keys Load
                ' reads back.
                Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCT_COLUMN(K), CStr(Me.lvwProducts.Columns(K).Width))
            Next
        End If


    End Sub

    'UPGRADE_NOTE: Form event frmProducts.Load was upgraded to frmProducts_Load.
    Private Sub frmProducts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ProductList = Module1.GetSortedListOfOppProducts(_Opp.GetProducts(Nothing))
        ' With no products, ReDim gives an empty array (upper bound -1), so the loops here and in
        ' PopulateList do nothing.
        ReDim iOrder(ProductList.Count - 1)
        For i As Integer = 0 To iOrder.GetUpperBound(0)
            iOrder(i) = i
        Next

        ' Any error while reading a stored width is ignored and the designer width stays. A stored
        ' 0 also keeps the designer width.
        Try
            For k As Integer = 0 To Me.lvwProducts.Columns.Count - 1
                If Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PRODUCT_COLUMN(k)) <> 0 Then
                    Me.lvwProducts.Columns(k).Width = Plugin.ThisAddon.ApplicationSettings.GetSettingFromAllLocations(AppSettings.PRODUCT_COLUMN(k))
                End If
            Next

        Catch ex As Exception

        End Try
        ' The first fill sorts by column 0 and selects the first row.
        PopulateList(iOrder, 0, True)

    End Sub

 

    ''' <summary>
    ''' Builds the rows from the iOrder field. Each row's text is its ProductList index, which
    ''' btnOK_Click and the move methods read back. Example: iOrder [2,0,1] gives rows for products
    ''' 2, 0 and 1 in that order.
    ''' </summary>
    Private Sub PopulateList(ByVal Order() As Integer, ByVal SelectedIndex As Integer, ByVal Sort As Boolean)

        Me.lvwProducts.Items.Clear()
        For i As Integer = 0 To iOrder.GetUpperBound(0)
            lvItem = New ListViewItem(CStr(iOrder(i)))
            With lvItem.SubItems
                .Add(ProductList(iOrder(i)).Name)
                .Add(ProductList(iOrder(i)).ItemNumber)
                .Add(ProductList(iOrder(i)).Quantity.ToString("N"))
                .Add(ProductList(iOrder(i)).Total.ToString("N"))
            End With
            Me.lvwProducts.Items.Add(lvItem)
            Me.lvwProducts.Focus()
        Next i
        If Sort Then
            ' Sorting by column 0 orders the rows by ProductList index, compared as numbers, so 10
            ' follows 9.
            Me.lvwProducts.ListViewItemSorter = New ListViewItemComparer(0)
            Me.lvwProducts.Sort()
            Me.lvwProducts.ListViewItemSorter = Nothing
        End If
        ' With an empty list Count is 0, so no row is selected.
        If SelectedIndex < Me.lvwProducts.Items.Count Then
            Me.lvwProducts.Items.Item(SelectedIndex).Selected = True
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If Me.lvwProducts.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one product!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Walking Items in order writes the selected products in the displayed order, not in the
        ' order they were selected.
        For i As Integer = 0 To Me.lvwProducts.Items.Count - 1
            If Me.lvwProducts.Items(i).Selected Then
                ' The row text is converted back to its ProductList index.
                frmSales.WriteProductData(_sWriter, _Opp, Me.ProductList(CInt(Me.lvwProducts.Items(i).Text)))
            End If
        Next i

        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        Call MoveUp()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Call MoveDown()
    End Sub

    Private Sub MoveUp()
        Try
            ' SelectedItems(0) throws when nothing is selected, and the Catch below turns that
            ' into no action.
            Dim SelectedProductIndex As Integer = Me.lvwProducts.SelectedItems(0).Index()
            If SelectedProductIndex = 0 Then
                'Already at top of list so we are done
                Me.lvwProducts.Focus()
                Exit Sub
            End If
            'Swap the indexes in preparation for a swap of the products
            For i As Integer = 0 To SelectedProductIndex - 2
                ' Rows above the swapped pair keep their place, and their text is converted
                ' implicitly to Int32. Example: rows [0,1,2,3] with row 2 selected give iOrder
                ' [0,2,1,3], and the selection moves to row 1.
                iOrder(i) = Me.lvwProducts.Items(i).Text
            Next
            iOrder(SelectedProductIndex - 1) = Me.lvwProducts.Items(SelectedProductIndex).Text
            iOrder(SelectedProductIndex) = Me.lvwProducts.Items(SelectedProductIndex - 1).Text
            'Mark the rest
            For i As Integer = SelectedProductIndex + 1 To iOrder.GetUpperBound(0)
                iOrder(i) = Me.lvwProducts.Items(i).Text
            Next

            Me.lvwProducts.BeginUpdate()
            ' BeginUpdate/EndUpdate stop redrawing while all rows are rebuilt.
            PopulateList(iOrder, SelectedProductIndex - 1, False)
            Me.lvwProducts.EndUpdate()
        Catch ex As Exception
            'Probably an item has not been selected just forget the action
        End Try

    End Sub
    Private Sub MoveDown()
        'Looks much like the moveup only in reverse.
        If Me.lvwProducts.SelectedItems.Count = 0 Then
            'No item selected so there is nothing to move
            Exit Sub
        End If
        ' Mirror of MoveUp. Example: rows [0,1,2,3] with row 1 selected give iOrder [0,2,1,3], and
        ' the selection moves to row 2.
        Dim SelectedProductIndex As Integer = Me.lvwProducts.SelectedItems(0).Index()
        If SelectedProductIndex = Me.lvwProducts.Items.Count - 1 Then
            'Already at bottom of list so we are done
            Me.lvwProducts.Focus()
            Exit Sub
        End If
        'Swap the indexes in preparation for a swap of the products
        For i As Integer = 0 To SelectedProductIndex - 1
            iOrder(i) = Me.lvwProducts.Items(i).Text
        Next
        iOrder(SelectedProductIndex) = Me.lvwProducts.Items(SelectedProductIndex + 1).Text
        iOrder(SelectedProductIndex + 1) = Me.lvwProducts.Items(SelectedProductIndex).Text
        'Mark the rest
        For i As Integer = SelectedProductIndex + 2 To iOrder.GetUpperBound(0)
            iOrder(i) = Me.lvwProducts.Items(i).Text
        Next
        Me.lvwProducts.BeginUpdate()
        PopulateList(iOrder, SelectedProductIndex + 1, False)
        Me.lvwProducts.EndUpdate()


    End Sub

    Private Sub lvwProducts_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwProducts.DoubleClick
        ' Double-click reuses the OK handler, so it also needs a selection and writes the same
        ' way.
        btnOK_Click(Nothing, Nothing)
    End Sub

    '---------------------------------------------------------------------------
    'Class which implements the IComparer interface.
    Public Class ListViewItemComparer : Implements System.Collections.IComparer
        ''' <summary>
        ''' Index of the subitem being compared; 0 is the row's own text.
        ''' </summary>
        Private col As Integer
        Public Sub New()
            col = 0
        End Sub

        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim returnVal As Integer = -1
            Dim xText As String = CType(x, ListViewItem).SubItems(col).Text
            Dim yText As String = CType(y, ListViewItem).SubItems(col).Text
            Dim xNum As Integer
            Dim yNum As Integer
            ' The numeric comparison is used only when both texts parse as Integer, so "9" sorts
            ' before "10". Otherwise String.Compare gives a culture-sensitive text order.
            If Integer.TryParse(xText, xNum) AndAlso Integer.TryParse(yText, yNum) Then
                returnVal = xNum.CompareTo(yNum)
            Else
                returnVal = String.Compare(xText, yText)
            End If

            ' Negative, zero or positive, as IComparer requires.
            Return returnVal
        End Function

    End Class
    '---------------------------------------------------------------------------
End Class
