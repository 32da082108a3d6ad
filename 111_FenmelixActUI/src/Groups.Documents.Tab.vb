' Finds the parts of a groups documents tab page by runtime type name and control name: the
' library page, its grid, the filter toolbar and four toolbar buttons. The constructor does all
' the searching once and keeps the results in late-bound Object fields. The read-only properties
' return those fields unchanged. Any part not found stays Nothing, so callers must check before
' using it, and menu lookups work only when a grid was found.
Imports System.Windows.Forms
Imports Act.UI.Groups.Views


Public Class GroupsDocumentsTab
	Private _Tab As TabPage
	Private _Page As Object
	Private _grid As Object
	Private _filterBar As Object

	Private _addFileButton As Object
	Private _removeFileButton As Object
	Private _editFileButton As Object
	Private _mapdataButton As Object

	Sub New(ByVal Tab As TabPage)
		_Tab = Tab

		Dim i, j, k As Integer
		For i = 0 To _Tab.Controls.Count - 1
			' Controls are matched by full type name, so no Act! types need to be referenced. If
			' no LibraryTabPage is found, the tab itself is searched.
			If _Tab.Controls(i).GetType.ToString = "Act.UI.Groups.Views.LibraryTabPage" Then
				_Page = _Tab.Controls(i)
				Exit For
			End If
		Next
		If _Page Is Nothing Then _Page = _Tab

		' Later matches overwrite earlier ones, so the last grid or toolbar in control order is
		' kept. A toolbar is taken either as a Bar inside a child named bartopdocksite, or as a
		' ToolStrip placed directly in the filter panel.
		For i = 0 To _Page.Controls.Count - 1
			If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
				_grid = _Page.Controls(i)
			ElseIf _Page.Controls(i).Name.ToLower = "filterpanel" Then
				For j = 0 To _Page.Controls(i).Controls.Count - 1
					If _Page.Controls(i).Controls(j).Name.ToLower = "bartopdocksite" Then
						For k = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
							If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
								_filterBar = _Page.Controls(i).Controls(j).Controls(k)
							End If
						Next
					Else
						If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
							_filterBar = _Page.Controls(i).controls(j)
						End If
					End If
				Next
			End If
		Next

		' With neither toolbar layout found, every button stays Nothing, as do those not matched.
		If _filterBar IsNot Nothing Then
		' Items and Name are resolved at run time through late binding. Each button accepts two
		' lowercased names, one for each toolbar layout.
		For i = 0 To _filterBar.Items.Count - 1
			Select Case _filterBar.Items(i).Name.ToLower
				Case "addfile", "adddocumentbutton"
					_addFileButton = _filterBar.Items(i)
				Case "removefile", "removedocumentbutton"
					_removeFileButton = _filterBar.Items(i)
				Case "editfile", "editdocumentbutton"
					_editFileButton = _filterBar.Items(i)
				Case "mapdata", "maptoexcelbutton"
					_mapdataButton = _filterBar.Items(i)
			End Select
		Next
		End If

	End Sub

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
	Public ReadOnly Property AddFileButton() As Object
		Get
			Return _addFileButton

		End Get
	End Property
	Public ReadOnly Property RemoveFileButton() As Object
		Get
			Return _removeFileButton

		End Get
	End Property
	Public ReadOnly Property EditFileButton() As Object
		Get
			Return _editFileButton

		End Get
	End Property
	Public ReadOnly Property MapDataButton() As Object
		Get
			Return _mapdataButton

		End Get
	End Property

	''' <summary>
	''' When no grid was found, the getter ends without a Return, so it yields Nothing.
	''' </summary>
	Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
		Get
			If Not _grid Is Nothing Then
				Return GetMenuItem(_grid.ContextMenu, text)
			End If
		End Get
	End Property

	''' <summary>
	''' Hides the matched item, and also any second item that GetMenuItem hands back through mi2.
	''' </summary>
	Public Sub HideMenuItem(ByVal Text As String)
		Dim mi, mi2 As MenuItem
		If Not _grid Is Nothing Then
			mi = GetMenuItem(_grid.ContextMenu, Text, mi2)
			If Not mi Is Nothing Then
				mi.Visible = False
				If Not mi2 Is Nothing Then
					mi2.Visible = False
				End If
			End If
		End If
	End Sub

End Class
