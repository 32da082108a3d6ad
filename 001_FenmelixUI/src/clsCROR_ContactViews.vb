' Finds the contact list view inside a running ActApplication window by walking its control tree,
' then keeps late-bound references to that view's grid and options bar. Controls are matched by
' their runtime type name and lowercase control name, so every stored member is an Object used
' late-bound. clsContactListView does the search once, in its constructor. Its OptionBar property
' passes the found bar to clsContactListOptionBar, which sorts the bar's items into fields in the
' same way. Anything not found stays Nothing, and the properties and HideMenuItem check for that.
Imports System.Data.SqlClient
Imports Act.Shared


Public Class clsContactListView
	Private _ACTAPP As Act.UI.ActApplication
	Private _grid As Object
	Private _optionBar As Object
	Private _contactListView As Object

	Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
		_ACTAPP = ACTAPP
		Dim a As Integer
		Dim b As Integer
		' Only top-level Panels with empty Text are searched. Exit For leaves just the inner loop,
		' so a later panel holding another match replaces the earlier one.
		For a = 0 To _ACTAPP.Controls.Count - 1 'Does it have a panelmain?
			If TypeOf _ACTAPP.Controls(a) Is Panel Then
				If _ACTAPP.Controls(a).Text = "" Then 'Activitybar Controls(0), viewpage Controls(1)
					For b = 0 To _ACTAPP.Controls(a).Controls.Count - 1
						If _ACTAPP.Controls(a).Controls(b).GetType().ToString = "Act.UI.ContactViews.ContactListView" Then
							_contactListView = _ACTAPP.Controls(a).Controls(b)
							Exit For
						End If
					Next
				End If
			End If
		Next


		' With no contact list view found, the grid and options bar both stay Nothing.
		If _contactListView IsNot Nothing Then
			For a = 0 To _contactListView.Controls.Count - 1 'contactlistview.controls.count 1
				If _contactListView.Controls(a).Name.ToLower = "panelmain" Then
					For b = 0 To _contactListView.Controls(a).Controls.Count - 1
						' There is no Exit For here, so if panelmain holds several flex grids of
						' either type, the last one wins.
						If _contactListView.Controls(a).Controls(b).GetType().ToString <> "C1.Win.C1FlexGrid.C1FlexGrid" AndAlso _contactListView.Controls(a).Controls(b).GetType().ToString.ToLower <> "act.shared.windows.forms.actflexgrid" Then Continue For
						_grid = _contactListView.Controls(a).Controls(b)
					Next
				ElseIf _contactListView.Controls(a).Name.ToLower = "bartopdocksite" Then
					For b = 0 To _contactListView.Controls(a).Controls.Count - 1
						' A Bar is kept only when it is named optionsbar; other bars in the dock
						' site are skipped.
						If _contactListView.Controls(a).Controls(b).GetType().ToString = "DevComponents.DotNetBar.Bar" Then 'options bar found
							If _contactListView.Controls(a).Controls(b).Name.ToLower = "optionsbar" Then
								_optionBar = _contactListView.Controls(a).Controls(b)
							End If
						End If
					Next
				End If
			Next
		End If
	End Sub

	Public ReadOnly Property Grid() As Object
		Get
			Return _grid
		End Get
	End Property

	''' <summary>
	''' Builds a fresh wrapper on every read, which rescans the bar's items each time. A Nothing bar
	''' gives a wrapper whose properties are all Nothing.
	''' </summary>
	Public ReadOnly Property OptionBar() As clsContactListOptionBar
		Get
			Return New clsContactListOptionBar(_optionBar)
		End Get
	End Property

	Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
		Get
			' When no grid was found, the getter ends without a Return, so the property yields
			' Nothing.
			If _grid IsNot Nothing Then
				Return GetMenuItem(CType(_grid.ContextMenu, Menu), text)
			End If
		End Get
	End Property

	Public Sub HideMenuItem(ByVal Text As String)
		TraceLog.Write("HideMenuItem")
		If _grid IsNot Nothing Then
			TraceLog.Write("Trying to hide")
			Dim mip As MenuItem
			' mip is handed to GetMenuItem so that the parent item of the match can be hidden as
			' well when it comes back set.
			Dim mi As System.Windows.Forms.MenuItem = GetMenuItem(CType(_grid.ContextMenu, Menu), Text, mip)
			If mi IsNot Nothing Then
				mi.Visible = False
				If mip IsNot Nothing Then mip.Visible = False
			Else
				TraceLog.Write("mi is nothing")
			End If
		Else
			TraceLog.Write("Grid is nothing")
		End If
	End Sub


End Class

Public Class clsContactListOptionBar
	Private _Bar As Object
	Private _optionsButton As Object
	Private _lookforBox As Object
	Private _editModeCheckBox As Object
	Private _enableTagModeCheckBox As Object
	Private _tagAllButton As Object
	Private _untagAllButton As Object
	Private _lookupSelectedButton As Object
	Private _omitSelectedButton As Object
	Public Sub New(ByVal bar As Object)
		_Bar = bar
		If _Bar IsNot Nothing Then
			' Items are first told apart by type name and then by lowercase Name, so an item of
			' another type is ignored even if its name matches. Fields with no matching item stay
			' Nothing.
			For a As Integer = 0 To _Bar.Items.Count - 1
				If _Bar.Items(a).GetType().ToString = "DevComponents.DotNetBar.ControlContainerItem" Then
					Select Case _Bar.Items(a).Name.ToLower
						Case "findcontainer" : _lookforBox = _Bar.Items(a)
						Case "editmodecheckbox" : _editModeCheckBox = _Bar.Items(a)
						Case "tagmodecheckbox" : _enableTagModeCheckBox = _Bar.Items(a)
					End Select
				ElseIf _Bar.Items(a).GetType().ToString = "DevComponents.DotNetBar.ButtonItem" Then
					Select Case _Bar.Items(a).Name.ToLower
						Case "tagallbutton" : _tagAllButton = _Bar.Items(a)
						Case "untagallbutton" : _untagAllButton = _Bar.Items(a)
						Case "lookupselected" : _lookupSelectedButton = _Bar.Items(a)
						Case "omitselected" : _omitSelectedButton = _Bar.Items(a)
						Case "item_336" : _optionsButton = _Bar.Items(a)
					End Select
				End If
			Next
		End If
	End Sub
	Public ReadOnly Property LookForTextbox() As Object
		Get
			Return _lookforBox
		End Get
	End Property
	Public ReadOnly Property EditModeCheckbox() As Object
		Get
			Return _editModeCheckBox
		End Get
	End Property
	Public ReadOnly Property EnableTagModeCheckbox() As Object
		Get
			Return _enableTagModeCheckBox
		End Get
	End Property
	Public ReadOnly Property TagAllButton() As Object
		Get
			Return _tagAllButton
		End Get
	End Property
	Public ReadOnly Property UntagAllButton() As Object
		Get
			Return _untagAllButton
		End Get
	End Property
	Public ReadOnly Property LookupSelectedButton() As Object
		Get
			Return _lookupSelectedButton
		End Get
	End Property
	Public ReadOnly Property OmitSelectedButton() As Object
		Get
			Return _omitSelectedButton
		End Get
	End Property
	Public ReadOnly Property OptionsButton() As Object
		Get
			Return _optionsButton
		End Get
	End Property
End Class
