' Wraps pieces of the host application's user interface so other code can reach the controls
' inside them by type or by name. Each wrapper keeps the tab page, view, panel or bar it was built
' with. On demand it asks SearchLayout to find a child control inside it, such as a flex grid, a
' toolstrip, a status radio button or a filter panel. Some properties cache what they find on the
' first lookup, so later reads skip the search. TaskListView hands its filter panel to
' TaskListViewFilterPanel, which then finds the toolstrip and the select-user button inside that
' panel.
Imports Act.UI
Imports System.Windows.Forms
Imports Act.Shared.Windows.Forms
Imports DevComponents.DotNetBar
Imports Act.Framework.Opportunities
Imports Fenmelix.ACTExpo
Public Class TabNotes
	Private _Tab As TabPage
	Public Sub New(ByVal Tab As TabPage)
		_Tab = Tab
	End Sub
	Public ReadOnly Property TheGrid() As Object
		Get
			Dim ret As Object = Nothing
			' Searches the tab by type name on every read, with no caching, and returns the result
			' as Object, so callers must cast it themselves.
			ret = SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
			Return ret
		End Get
	End Property
End Class

Public Class OpportunityDetailsView
	Inherits DetailsView
	Private _OppDetailsView As Act.UI.IView
	Private _StatusGroup As Act.Framework.ComponentModel.StatusGroup
	Public Sub New(ByVal OppDetailsView As IView)
		MyBase.New(OppDetailsView)
		_OppDetailsView = OppDetailsView
	End Sub
	''' <summary>
	''' Collects field controls of the opportunity pick-list type from the wrapped view.
	''' </summary>
	Public Function ListOfTextFields() As List(Of Fenmelix.ACTExpo.FieldControl)
		Return Fenmelix.ACTExpo.SearchLayout.FieldControlsByType("Act.UI.PickList.OpportunityPickListControl", _OppDetailsView)
	End Function

	Public ReadOnly Property StatusGroup() As Act.Framework.ComponentModel.StatusGroup
		Get
			' Cached once a lookup succeeds. If the search throws or finds nothing, the field
			' stays Nothing and the next read searches again.
			If _StatusGroup Is Nothing Then
				Try
					_StatusGroup = TryCast(Fenmelix.ACTExpo.SearchLayout.ControlByType("Act.Framework.ComponentModel.StatusGroup", _OppDetailsView), Act.Framework.ComponentModel.StatusGroup)
				Catch ex As Exception

				End Try

			End If
			Return _StatusGroup
		End Get
	End Property
	''' <summary>
	''' Maps each of the four statuses to a radio button found by name inside the status group.
	''' Returns Nothing when the group cannot be found or the status matches no case.
	''' </summary>
	Public Function GetStatusRadioButton(ByVal status As Act.Framework.Opportunities.OpportunityStatus)
		If StatusGroup IsNot Nothing Then
			Select Case status
				Case OpportunityStatus.inactive
					Return Fenmelix.ACTExpo.SearchLayout.ControlByName("inactiveRadio", StatusGroup)
				Case OpportunityStatus.lost
					Return Fenmelix.ACTExpo.SearchLayout.ControlByName("lostRadio", StatusGroup)
				Case OpportunityStatus.open
					Return Fenmelix.ACTExpo.SearchLayout.ControlByName("openRadio", StatusGroup)
				Case OpportunityStatus.won
					Return Fenmelix.ACTExpo.SearchLayout.ControlByName("wonRadio", StatusGroup)
			End Select
		End If
		Return Nothing
	End Function
End Class
Public Class TabOpportunities

	Private _Tab As TabPage
	Public Sub New(ByVal Tab As TabPage)
		_Tab = Tab
	End Sub
	Public ReadOnly Property TheGrid() As Object
		Get
			Return SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
		End Get
	End Property

	Public ReadOnly Property Toolstrip() As ToolStrip
		Get

			' Searched afresh on every read. A tab holding several toolstrips yields whichever one
			' ControlByType returns.
			Return SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)
		End Get
	End Property
End Class

Public Class TabProducts
	Private _Tab As TabPage
	Public Sub New(ByVal Tab As TabPage)
		_Tab = Tab
	End Sub
	Public ReadOnly Property TheGrid() As Object
		Get
			Dim ret As Object = Nothing
			ret = SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
			Return ret
		End Get
	End Property

	Public ReadOnly Property ActionStrip() As ToolStrip
		Get

			Return SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)


		End Get
	End Property


End Class
Public Class TabWebInfo

	Private _Tab As TabPage
	Public Sub New(ByVal Tab As TabPage)
		_Tab = Tab
	End Sub
	Public ReadOnly Property TabPage() As TabPage
		Get

			Return _Tab


		End Get
	End Property
End Class

Public Class TaskListView
	Inherits Listview
	Private _ListView As Control
	Private _FilterPanel As Panel

	Public Sub New(ByVal ListView As IView)
		MyBase.New(ListView)
		_ListView = ListView

	End Sub
	Public ReadOnly Property FilterPanel() As TaskListViewFilterPanel
		Get
			' Only the panel is cached. A new TaskListViewFilterPanel is built on every read, so
			' the toolstrip and button that wrapper caches are searched for again each time.
			If _FilterPanel Is Nothing Then
				_FilterPanel = SearchLayout.ControlByName("filterPanel", _ListView)
			End If
			Return New TaskListViewFilterPanel(_FilterPanel)

		End Get
	End Property
End Class

Public Class TaskListViewFilterPanel
	Private _FilterPanel As Panel
	Private _ToolStrip As ToolStrip
	Private _SelectUserButton

	Public Sub New(ByVal pn As Panel)
		_FilterPanel = pn
	End Sub

	Public ReadOnly Property ToolStrip() As ToolStrip
		Get
			If _ToolStrip Is Nothing Then
				If _FilterPanel IsNot Nothing Then
					' Every control in the panel is checked, and the last toolstrip found is the
					' one kept.
					For Each c As Control In _FilterPanel.Controls
						If TypeOf (c) Is ToolStrip Then
							_ToolStrip = c
						End If
					Next

				End If
			End If
			Return _ToolStrip
		End Get
	End Property

	Public ReadOnly Property SelectUserButton()
		Get
			If _SelectUserButton Is Nothing Then

				' Names are compared case-insensitively. Both loops scan every item and keep the
				' last match, so the result is the same as with either loop alone.
				If ToolStrip IsNot Nothing Then
					For Each itm In ToolStrip.Items
						If itm.name.tolower = "selectUserButton".ToLower Then
							_SelectUserButton = itm
						End If
					Next

					For i As Integer = 0 To ToolStrip.Items.Count - 1
						If ToolStrip.Items.Item(i).Name.ToLower = "selectUserButton".ToLower Then
							_SelectUserButton = ToolStrip.Items.Item(i)
						End If
					Next
				End If
			End If

			Return _SelectUserButton
		End Get
	End Property

End Class

Public Class Toolbar

	Private _Bar As DevComponents.DotNetBar.Bar

	Public Sub New(ByVal Bar As DevComponents.DotNetBar.Bar)
		_Bar = Bar

	End Sub
	''' <summary>
	''' Exact, case-sensitive name match that returns the first hit, or Nothing when there is no bar
	''' or no item has that name.
	''' </summary>
	Public Function GetItem(ByVal name As String)
		If _Bar IsNot Nothing Then
			For i As Integer = 0 To _Bar.Items.Count - 1
				If _Bar.Items.Item(i).Name = name Then
					Return _Bar.Items(i)
				End If
			Next

		End If
		Return Nothing
	End Function
	Public ReadOnly Property Bar() As DevComponents.DotNetBar.Bar
		Get
			Return _Bar
		End Get
	End Property
	Public ReadOnly Property Items() As SubItemsCollection
		Get
			Return _Bar.Items
		End Get
	End Property
End Class

Public Class TopMenu

End Class
