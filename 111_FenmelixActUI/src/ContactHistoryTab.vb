' Finds the controls of a contact's history page by walking the tab's control tree and matching
' full type names as strings. It then exposes them through read-only properties. The constructor
' does every lookup once, and each property returns what was found, or Nothing. Fields are
' untyped, so Controls, Items and ContextMenu are bound late at run time, and the grid and bar
' types need no compile-time reference. ContextMenuItem and HideMenuItem both call GetMenuItem on
' the grid's context menu.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices

Public Class ContactHistoryTab

	Dim _Tab As TabPage
	Dim _Page 'Act.UI.ContactViews.HistoryTabPage
	Dim _grid '- type= C1.Win.C1FlexGrid.C1FlexGrid
	Dim _filterBar '-Type = DevComponents.DotNetBar.Bar
	'Filter bar buttons that are used most
	Dim _selectUserButton,_recordHistoryButton,_attachFileButton,_attachShortcutButton,_optionsButton,_dateCombo
	
	Sub New(ByVal Tab As TabPage)
		_Tab = Tab
		'Get history page
		For i As Integer = 0 To _Tab.Controls.Count - 1
			If _Tab.Controls(i).GetType.ToString() = "Act.UI.ContactViews.HistoryTabPage"
				_Page = _Tab.Controls(i)
				Exit For
			End If
		Next
		'Get flex grid and filterbar
		For i As Integer = 0 To _Page.Controls.Count - 1
			If _Page.Controls(i).GetType.ToString() = "C1.Win.C1FlexGrid.C1FlexGrid"
				_grid = _Page.Controls(i)
			ElseIf TypeOf _Page.Controls(i) Is Panel Then
				For j As Integer = 0 To _Page.Controls(i).Controls.Count -1
					If _Page.Controls(i).Controls(j).GetType.ToString() = "DevComponents.DotNetBar.DockSite"
						For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
							If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString() = "DevComponents.DotNetBar.Bar"
								_filterBar = _Page.Controls(i).Controls(j).Controls(k)
								' Exit For leaves only the innermost loop, so the scan goes on
								' over the panel's later children.
								Exit For
							End If
						Next
					Else
						If _Page.Controls(i).Controls(j).GetType.Tostring() = "System.Windows.Forms.ToolStrip" Then
							_filterBar = _Page.Controls(i).controls(j)
						End If
					End If
				Next
			ElseIf _Page.Controls(i).GetType.ToString() = "System.Windows.Forms.SplitContainer"
				For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
					If _Page.Controls(i).Controls(j).GetType.ToString() = "System.Windows.Forms.SplitterPanel"
						For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
							If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString() = "C1.Win.C1FlexGrid.C1FlexGrid"
								_grid = _Page.Controls(i).Controls(j).Controls(k)
							End If		
						Next
					End If
				Next
			End If
		Next
		'Get filter bar buttons
		For j As Integer = 0 To _filterBar.Items.Count - 1
			' Names are lowercased, so matching ignores case. An item matching no case is skipped,
			' and a button with no matching item keeps its field at Nothing.
			Select Case _filterBar.Items(j).Name.ToLower
				Case "selectuserbutton"
					_selectUserButton = _filterBar.Items(j)
				Case "recordhistorybutton"
					_recordHistoryButton = _filterBar.Items(j)
				Case "attachfilebutton"
					_attachFileButton = _filterBar.Items(j)
				Case "attachshortcutbutton"
					_attachShortcutButton = _filterBar.Items(j)
				Case "toolstripdropdownbutton1"
					_optionsButton = _filterBar.Items(j)
				Case "datecombobox"
					_dateCombo = _filterBar.Items(j)
			End Select
		Next
		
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
	
	Public ReadOnly Property SelectDateDropdown As Object
		Get
			Return _dateCombo
		End Get
	End Property
	
	Public ReadOnly Property SelectUserButton As Object
		Get
			Return _selectUserButton
		End Get
	End Property
	
	Public ReadOnly Property RecordHistoryButton As Object
		Get
			Return _recordHistoryButton
		End Get
	End Property
	
	Public ReadOnly Property AttachShortcutButton As Object
		Get
			Return _attachShortcutButton
		End Get
	End Property
	
	Public ReadOnly Property AttachFileButton As Object
		Get
			Return _attachFileButton
		End Get
	End Property
	
	Public ReadOnly Property OptionsButton As Object
		Get
			Return _optionsButton
		End Get
	End Property
	
	Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
		Get
			' With no grid, the getter falls through and returns Nothing, the default return
			' value.
			If _grid IsNot Nothing Then
				Return GetMenuItem(_Grid.ContextMenu, text)
			End If
		End Get
	End Property
	
	Public Sub HideMenuItem(ByVal Text As String)
		If _grid IsNot Nothing Then
			' Top starts as Nothing and is hidden only if GetMenuItem sets it, so its entry is
			' hidden along with the found item.
			Dim Top, Item As MenuItem
			Item = GetMenuItem(_grid.ContextMenu, Text, Top)
			If Item IsNot nothing Then
				Item.Visible = False
				If Top IsNot nothing Then
					Top.Visible = false
				End If
			End If
		End If
	End Sub
End Class
