' Finds the controls inside an opportunities tab page and exposes them: the constructor finds the
' page among the tab's children, then the grid and a toolstrip held in a panel, then three
' toolstrip items by name. The read-only properties return what was found, or Nothing where no
' match existed. Items in the grid's context menu are found or hidden by their text.
Imports System.Windows.Forms

Public Class GroupsOpportunitiesTab
	Private _Tab As TabPage
	Private _Page As Object
	Private _grid As Object
	Private _filterBar As Object
	Private _selectUserButton As Object
	Private _newOppButton As Object
	Private _optionsButton As Object

	' Constructor
	Public Sub New(ByVal oppTab As TabPage)
		_Tab = oppTab

		' Loop until we find GroupOpportunityPage
		For i As Integer = 0 To _Tab.Controls.Count - 1
			' Matching is by exact full type name, so a subclass of the page would not match, and
			' the first match wins.
			If _Tab.Controls(i).GetType().ToString() = "Act.UI.Groups.Views.GroupOpportunityPage" Then
				_Page = _Tab.Controls(i)
				Exit For
			End If
		Next

		' Get the filter bar and grid from the page
		For i As Integer = 0 To _Page.Controls.Count - 1
			If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
				_grid = _Page.Controls(i)
			ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.Panel" Then
				' Exit For leaves only this inner loop, so a later panel holding a toolstrip
				' replaces the earlier one; likewise the last grid found is kept.
				For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
					If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
						_filterBar = _Page.Controls(i).Controls(j)
						Exit For
					End If
				Next
			End If
		Next

		' Get buttons
		If Not _filterBar Is Nothing Then
			For i As Integer = 0 To _filterBar.Items.Count - 1
				' Names are lowercased, so matching ignores case.
				Select Case _filterBar.Items(i).Name.ToLower
					Case "selectuserbutton"
						_selectUserButton = _filterBar.Items(i)
					Case "newopportunitybutton"
						_newOppButton = _filterBar.Items(i)
					Case "toolstripdropdownbutton1"
						_optionsButton = _filterBar.Items(i)
				End Select
			Next
		End If

	End Sub

	' Properties
	Public ReadOnly Property Page() As Object
		Get
			Return _Page
		End Get
	End Property

	Public ReadOnly Property Grid() As Object
		Get
			Return _grid
		End Get
	End Property

	Public ReadOnly Property FilterBar() As Object
		Get
			Return _filterBar
		End Get
	End Property

	Public ReadOnly Property SelectUserButton() As Object
		Get
			Return _selectUserButton
		End Get
	End Property

	Public ReadOnly Property NewOppButton() As Object
		Get
			Return _newOppButton
		End Get
	End Property

	Public ReadOnly Property OptionsButton() As Object
		Get
			Return _optionsButton
		End Get
	End Property

	Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
		Get
			' With no grid the property returns Nothing.
			If Not _grid Is Nothing Then
				Return GetMenuItem(_grid.ContextMenu(), text)
			End If
		End Get
	End Property

	' Methods

	Public Sub HideMenuItem(ByVal Text As String)
		If Not _grid Is Nothing Then
			Dim w As MenuItem, z As MenuItem
			w = ActUI.GetMenuItem(_grid.ContextMenu(), Text, z)
			If Not w Is Nothing Then
				w.Visible = False
				' The lookup may also give a second item in z, which is hidden along with the
				' match.
				If Not z Is Nothing Then z.Visible = False
			End If
		End If
	End Sub

End Class
