''' <summary>
''' Wraps a notes tab from the host UI by finding its notes page, grid, filter bar and filter-bar
''' items. Controls are matched by their runtime type name, and items by their name. Everything is
''' found once in the constructor and kept in late-bound Object fields, so member calls on them
''' resolve at run time. The properties only return what was found, and anything not matched stays
''' Nothing. Menu lookup and hiding both go through the grid's ContextMenu via GetMenuItem.
''' </summary>
Public Class CpyNotesTab

#Region "Constructors"
	Sub New(ByVal Tab As TabPage)
		_Tab = Tab
		Dim n As Integer
		Dim N_ As Integer
		Dim o As Integer
		'Page
		For n = 0 To _Tab.Controls.Count - 1
			' Matching on the full type-name string avoids a compile-time reference to the host's
			' page class.
			If _Tab.Controls(n).GetType().ToString = "Act.UI.Companies.Views.NotesTabPage" Then
				_Page = _Tab.Controls(n)
				Exit For
			End If
		Next
		For n = 0 To _Page.Controls.Count - 1
			'Grid
			If _Page.Controls(n).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
				_grid = _Page.Controls(n)
				'FilterBar
			ElseIf TypeOf _Page.Controls(n) Is Panel Then
				For N_ = 0 To _Page.Controls(n).Controls.Count - 1
					If _Page.Controls(n).Controls(N_).GetType().ToString = "DevComponents.DotNetBar.DockSite" Then
						For o = 0 To _Page.Controls(n).Controls(N_).Controls.Count - 1
							If _Page.Controls(n).Controls(N_).Controls(o).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
								_filterBar = _Page.Controls(n).Controls(N_).Controls(o)
								' Exit For leaves only the innermost loop, so a later matching
								' child of the Panel can still replace _filterBar.
								Exit For
							End If
						Next
					Else
						If _Page.Controls(n).Controls(N_).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
							_filterBar = _Page.Controls(n).controls(N_)
						End If
					End If
				Next
			ElseIf _Page.Controls(n).GetType().ToString = "System.Windows.Forms.SplitContainer" Then
				' else maybe splitcontainer...
				For N_ = 0 To _Page.Controls(n).Controls.Count - 1
					If _Page.Controls(n).Controls(N_).GetType().ToString = "System.Windows.Forms.SplitterPanel" Then
						For o = 0 To _Page.Controls(n).Controls(N_).Controls.Count - 1
							If _Page.Controls(n).Controls(N_).Controls(o).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
								' A grid nested in a SplitterPanel replaces any grid found
								' earlier, so the last match wins.
								_grid = _Page.Controls(n).Controls(N_).Controls(o)
							End If
						Next
					End If
				Next
			End If
		Next
		'Enumerate buttons
		If Not _filterBar Is Nothing Then
		For n = 0 To _filterBar.Items.Count - 1
			' Lower-casing makes the match case-insensitive, and each Case lists the alternative
			' item names one role can have.
			Select Case _filterBar.Items(n).Name.ToLower
				Case "selectuserbutton"
					_selectUserButton = _filterBar.Items(n)
				Case "insertnotebutton", "insertnotestripbutton"
					_insertNoteButton = _filterBar.Items(n)
				Case "optionsmenu", "optionsbutton"
					_optionsButton = _filterBar.Items(n)
				Case "datecombobox"
					_dateCombo = _filterBar.Items(n)
			End Select
		Next
		End If
	End Sub

#End Region

#Region "Public Properties"
	ReadOnly Property Page As Object
		Get
			Return _Page
		End Get
	End Property
	ReadOnly Property Grid As Object
		Get
			Return _grid
		End Get
	End Property
	ReadOnly Property FilterBar As Object
		Get
			Return _filterBar
		End Get
	End Property
	ReadOnly Property SelectDateDropdown As Object
		Get
			Return _dateCombo
		End Get
	End Property
	ReadOnly Property SelectUserButton As Object
		Get
			Return _selectUserButton
		End Get
	End Property
	ReadOnly Property InsertNoteButton As Object
		Get
			Return _insertNoteButton
		End Get
	End Property
	ReadOnly Property OptionsButton As Object
		Get
			Return _optionsButton
		End Get
	End Property
	''' <summary>
	''' As the Default property, an instance can be indexed by menu text, and it returns Nothing
	''' when no grid was found.
	''' </summary>
	Default ReadOnly Property ContextMenuItem(ByVal text As String) As Windows.Forms.MenuItem
		Get
			If Not _grid Is Nothing Then
				Return GetMenuItem(_grid.ContextMenu, text)
			End If
		End Get
	End Property
#End Region

#Region "Public Function"

	Public Sub HideMenuItem(ByVal Text As String)
		Dim MenItem As Windows.Forms.MenuItem
		Dim ParentMenuItem As Windows.Forms.MenuItem

		If Not _grid Is Nothing Then
			MenItem = GetMenuItem(_grid.ContextMenu, Text, ParentMenuItem)
			If Not MenItem Is Nothing Then
				MenItem.Visible = False
				' The parent item returned through GetMenuItem is hidden together with the matched
				' item.
				If Not ParentMenuItem Is Nothing Then
					ParentMenuItem.Visible = False
				End If
			End If
		End If
	End Sub

#End Region

#Region "Private Disable"


	Private _Tab As TabPage
	Private _Page As Object
	Private _grid As Object
	Private _filterBar As Object
	Private _selectUserButton As Object
	Private _insertNoteButton As Object
	Private _optionsButton As Object
	Private _dateCombo As Object

#End Region

End Class
