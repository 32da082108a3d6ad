' Lets the user pick and reorder the products of one opportunity in a dialog. On load it fetches
' the opportunity's products and fills a list view from an order array. The first column of each
' row holds that product's index into ProductList, so moving rows and returning selections both
' map rows back to products through that number rather than through row position. OK or a
' double-click appends the selected products, in on-screen order, to ReturnedProducts and sets the
' dialog result. Closing saves column widths and window size as user settings, which the next load
' restores.
Imports Act.Framework.Opportunities
Imports System.Collections.Generic
Imports Act.Shared.Collections
Imports Act.Framework
Imports Fenmelix.ACTExpo

Friend Class frmProducts
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Filled only by btnOK_Click, in the row order shown at that moment; it is appended to, never
	''' cleared.
	''' </summary>
	Friend ReturnedProducts As New List(Of OpportunityProduct)
    Private _Opp As Opportunity
	Private ProductList As List(Of OpportunityProduct)
	Private lvItem As ListViewItem
	''' <summary>
	''' Maps each display position to an index into ProductList; it is rebuilt from the rows'
	''' first-column text before each move.
	''' </summary>
	Private iOrder() As Integer


#Region "Construction - Destruction"
	Public Sub New(ByVal Opp As Opportunity)
		MyBase.New()
        Me.InitializeComponent()

        _Opp = Opp
    End Sub
#End Region

#Region "Form Events"
	Private Sub frmProducts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim i As Integer

		For i = 0 To Me.lvwProducts.Columns.Count - 1
			' Each column gets its own setting key, chosen by its position.
			Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCTS_COLUMN(i), CStr(lvwProducts.Columns(i).Width), ApplicationSettings.Location.User)
		Next

		' save the size of this window
		Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCTS_WINDOW_WITH, CStr(Me.Width), ApplicationSettings.Location.User)
		Plugin.ThisAddon.ApplicationSettings.SetSetting(AppSettings.PRODUCTS_WINDOW_HEIGHT, CStr(Me.Height), ApplicationSettings.Location.User)
	End Sub

	Private Sub frmProducts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProductList keeps this order for the life of the form, because every row's index text
        ' points into it.
        ProductList = GetSortedListOfOppProducts(_Opp.GetProducts(Nothing))
		' An empty product list gives an empty array, so the fill loops run zero times.
		ReDim iOrder(ProductList.Count - 1)
        Dim i As Integer
        For i = 0 To iOrder.GetUpperBound(0)
            iOrder(i) = i
        Next

        PopulateList(iOrder, 0, True)

		Dim iWidth As Integer
		For i = 0 To lvwProducts.Columns.Count - 1
			iWidth = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.PRODUCTS_COLUMN(i), ApplicationSettings.Location.User))
			' A stored width of zero keeps the designer width.
			If iWidth <> 0 Then
				lvwProducts.Columns(i).Width = iWidth
			End If
		Next

		Me.Width = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.PRODUCTS_WINDOW_WITH, ApplicationSettings.Location.User))
		Me.Height = CInt(Plugin.ThisAddon.ApplicationSettings.GetSetting(AppSettings.PRODUCTS_WINDOW_HEIGHT, ApplicationSettings.Location.User))
	End Sub

	''' <summary>
	''' Clears and rebuilds all rows from iOrder; column 0 carries the product's ProductList index
	''' as text.
	''' </summary>
	Private Sub PopulateList(ByVal Order As Integer(), ByVal SelectedIndex As Integer, ByVal Sort As Boolean)
		lvwProducts.Items.Clear()

        Dim i As Integer

        For i = 0 To iOrder.GetUpperBound(0)
            lvItem = New ListViewItem(CStr(iOrder(i)))
            lvItem.SubItems.Add(ProductList(iOrder(i)).Name)
            lvItem.SubItems.Add(ProductList(iOrder(i)).ItemNumber)
            lvItem.SubItems.Add(ProductList(iOrder(i)).Quantity.ToString("N"))
            lvItem.SubItems.Add(ProductList(iOrder(i)).Total.ToString("N"))

            lvwProducts.Items.Add(lvItem)
            lvwProducts.Focus()
        Next

		If Sort = True Then
			' Sorts rows numerically by index, then removes the sorter so that rows rebuilt after
			' a move keep iOrder's order instead of being sorted back.
			lvwProducts.ListViewItemSorter = New ListViewItemComparer(0)
			lvwProducts.Sort()
			lvwProducts.ListViewItemSorter = Nothing
		End If

		' With no rows, index 0 is not below a count of 0, so nothing is selected.
		If SelectedIndex < lvwProducts.Items.Count Then
			lvwProducts.Items(SelectedIndex).Selected = True
		End If
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		If lvwProducts.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one product!", Plugin.ThisAddon.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		' return the selected products for processing
		Dim j As Integer
		For j = 0 To lvwProducts.Items.Count - 1
			If lvwProducts.Items(j).Selected Then
                ' Uses the index stored in the row, not j, so a moved row still returns its own
                ' product: after moving product 2 to row 1, Items(1).Text is "2" and
                ' ProductList(2) is returned.
                ReturnedProducts.Add(ProductList(CInt(Me.lvwProducts.Items(j).Text)))
			End If
		Next

		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub

	Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
		MoveUp()
	End Sub

	Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
		MoveDown()
	End Sub
#End Region

#Region "Private Methods"
	Private Sub MoveUp()
		Try
			' With nothing selected, Item(0) throws and the empty Catch ends the move with no
			' change.
			Dim iSelIndex As Integer = lvwProducts.SelectedItems.Item(0).Index
			Dim iCount As Integer

			If iSelIndex = 0 Then
				lvwProducts.Focus()
				Exit Sub
			End If

			' Example: rows 0,1,2,3 with row 2 selected give iOrder 0,2,1,3, and the selection
			' moves to row 1 with the product.
			For iCount = 0 To iSelIndex - 2
				iOrder(iCount) = CInt(lvwProducts.Items(iCount).Text)
			Next
			iOrder(iSelIndex - 1) = CInt(lvwProducts.Items(iSelIndex).Text)
			iOrder(iSelIndex) = CInt(lvwProducts.Items(iSelIndex - 1).Text)

			For iCount = iSelIndex + 1 To iOrder.GetUpperBound(0)
				iOrder(iCount) = CInt(lvwProducts.Items(iCount).Text)
			Next
			' BeginUpdate and EndUpdate hold back redrawing while every row is cleared and added
			' again.
			lvwProducts.BeginUpdate()
			PopulateList(iOrder, iSelIndex - 1, False)
			lvwProducts.EndUpdate()
        Catch ex As Exception

        End Try

    End Sub

	Private Sub MoveDown()
		If lvwProducts.SelectedItems.Count = 0 Then
			Exit Sub
		End If

		Dim iSelIndex As Integer = lvwProducts.SelectedItems.Item(0).Index
		Dim iCount As Integer

        ' The last row cannot move down, just as MoveUp stops at row 0.
        If iSelIndex = lvwProducts.Items.Count - 1 Then
            lvwProducts.Focus()
            Exit Sub
        End If

		For iCount = 0 To iSelIndex - 1
			iOrder(iCount) = CInt(lvwProducts.Items(iCount).Text)
		Next
		iOrder(iSelIndex) = CInt(lvwProducts.Items(iSelIndex + 1).Text)
		iOrder(iSelIndex + 1) = CInt(lvwProducts.Items(iSelIndex).Text)

		For iCount = iSelIndex + 2 To iOrder.GetUpperBound(0)
			iOrder(iCount) = CInt(lvwProducts.Items(iCount).Text)
		Next

		lvwProducts.BeginUpdate()
		PopulateList(iOrder, iSelIndex + 1, False)
		lvwProducts.EndUpdate()
	End Sub
#End Region

    Private Sub lvwProducts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwProducts.DoubleClick
        ' A double-click acts as OK on the current selection, including its check for an empty
        ' selection.
        btnOK_Click(Nothing, Nothing)
    End Sub

    Public Class ListViewItemComparer
		Implements IComparer
		Private col As Integer

        Public Sub New()
            col = 0
        End Sub

		Public Sub New(ByVal column As Integer)
			col = column
		End Sub

		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
			Dim i As Integer = -1

            ' Both texts are parsed as integers, so the order is numeric (10 after 9) and not by
            ' text.
            i = CInt(CType(x, ListViewItem).SubItems(col).Text).CompareTo(CInt(CType(y, ListViewItem).SubItems(col).Text))

            Return i
		End Function
	End Class
End Class
