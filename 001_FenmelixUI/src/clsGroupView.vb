' Locates the group detail view inside the ACT! application window and exposes its header panel,
' tab control and tabs as wrapper objects. clsGroupView scans the window's controls once in its
' constructor and caches what it finds. The header panel and each unrecognised tab become
' clsGroupsTopPanel and clsGroupsUserTab objects, which index their field controls by
' GroupFieldDescriptor. Both wrappers can look up or hide items of the context menu of the control
' they wrap.
Imports System.Windows.Forms
Imports Act.UI
Imports Act.UI.Core
Imports Act.Framework.Groups
Imports Act.Framework.ComponentModel

Public Class clsGroupView

	''' <summary>
	''' Kept from the constructor argument but not read by any other member of the class.
	''' </summary>
	Private _ACTAPP As ActApplication
	''' <summary>
	''' Typed as Object, so calls such as _View.Controls are late bound and only resolved at run
	''' time.
	''' </summary>
	Private _View As Object

	Private _topView As clsGroupsTopPanel
	Private _notesTab As TabPage
	Private _historyTab As TabPage
	Private _activitiesTab As TabPage
	Private _opportunityTab As TabPage
	Private _contactsTab As TabPage
	Private _libraryTab As TabPage
	''' <summary>
	''' Starts with one empty slot; the constructor always keeps one spare slot at the end while
	''' filling it, then trims it.
	''' </summary>
	Private _userTabs(0) As clsGroupsUserTab

	Private _tabControl As TabControl
	Private _topViewBar As ViewBar

	Public Sub New(ByVal ACTAPP As ActApplication)

		_ACTAPP = ACTAPP
		Dim i, j, k As Integer
		Dim tabname As String
		' Controls are identified by type and by their full type-name string, not by TypeOf on the
		' ACT! types.
		For i = 0 To ACTAPP.Controls.Count - 1
			If TypeOf ACTAPP.Controls(i) Is Panel Then
				' Only panels that pass this name test are searched for the detail view; the first
				' matching child ends the inner loop.
				If ACTAPP.Controls(i).Name.ToLower = "" Then
					For j = 0 To ACTAPP.Controls(i).Controls.Count - 1
						If ACTAPP.Controls(i).Controls(j).GetType.ToString = "Act.UI.Groups.Views.GroupDetailView" Then
							_View = ACTAPP.Controls(i).Controls(j)
							Exit For
						End If
					Next j
				End If
			ElseIf TypeOf ACTAPP.Controls(i) Is ViewBar Then
				' If several ViewBars exist, the last one wins because the loop does not exit
				' here.
				_topViewBar = ACTAPP.Controls(i)
			End If
		Next i

		' When no detail view was found, every cached field stays Nothing and _userTabs ends up
		' empty.
		If Not _View Is Nothing Then
			For i = 0 To _View.Controls.Count - 1
				If _View.Controls(i).Name.ToLower = "paneldetail" Then
					_topView = New clsGroupsTopPanel(_View.Controls(i))
				ElseIf _View.Controls(i).Name.ToLower = "paneltabs" Then
					For j = 0 To _View.Controls(i).Controls.Count - 1
						If TypeOf _View.Controls(i).Controls(j) Is TabControl Then
							_tabControl = _View.Controls(i).Controls(j)

							' Tab pages are matched by lowercased name; a page whose name is not
							' one of the six built-in names is treated as a user-defined tab.
							For k = 0 To _tabControl.Controls.Count - 1
								tabname = _tabControl.Controls(k).Name.ToLower
								If tabname = "contactstab" Then
									_contactsTab = _tabControl.Controls(k)
								ElseIf tabname = "notestab" Then
									_notesTab = _tabControl.Controls(k)
								ElseIf tabname = "historytab" Then
									_historyTab = _tabControl.Controls(k)
								ElseIf tabname = "activitiestab" Then
									_activitiesTab = _tabControl.Controls(k)
								ElseIf tabname = "opportunitytab" Then
									_opportunityTab = _tabControl.Controls(k)
								ElseIf tabname = "librarytab" Then
									_libraryTab = _tabControl.Controls(k)
								Else
									' Fills the spare last slot, then grows the array so a new
									' spare slot exists. With two user tabs the length goes 1, 2,
									' 3 and is trimmed to 2 afterwards.
									_userTabs(_userTabs.GetUpperBound(0)) = New clsGroupsUserTab(_tabControl.Controls(k))
									ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
								End If
							Next k
						End If
					Next j
				End If
			Next i
		End If
		' Drops the spare slot. With no user tabs the length goes from 1 to 0, giving an empty
		' array rather than Nothing.
		ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)

	End Sub

	Public ReadOnly Property View() As Object
		Get
			Try
				View = _View
			Catch
			End Try
		End Get
	End Property

	''' <summary>
	''' Builds a new clsTopViewBar around the cached bar on every read.
	''' </summary>
	Public ReadOnly Property TopViewBar() As clsTopViewBar
		Get
			Return New clsTopViewBar(_topViewBar)
		End Get
	End Property

	Public ReadOnly Property TopPanel() As clsGroupsTopPanel
		Get
			Try
				TopPanel = _topView
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property TabControl() As TabControl
		Get
			Try
				TabControl = _tabControl
			Catch
			End Try
		End Get
	End Property

	''' <summary>
	''' This and the following tab properties create a fresh wrapper on every read from the cached
	''' TabPage, which may be Nothing if no tab had that name.
	''' </summary>
	Public ReadOnly Property NotesTab() As clsGroupsNotesTab
		Get
			Try
				NotesTab = New clsGroupsNotesTab(_notesTab)
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property HistoryTab() As clsGroupsHistoryTab
		Get
			Try
				HistoryTab = New clsGroupsHistoryTab(_historyTab)
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property ActivitiesTab() As clsGroupsActivitiesTab
		Get
			Try
				ActivitiesTab = New clsGroupsActivitiesTab(_activitiesTab)
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property OpportunitiesTab() As clsGroupsOpportunitiesTab
		Get
			Try
				OpportunitiesTab = New clsGroupsOpportunitiesTab(_opportunityTab)
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property ContactsTab() As clsGroupsContactsTab
		Get
			Try
				ContactsTab = New clsGroupsContactsTab(_contactsTab)
			Catch
			End Try
		End Get
	End Property

	Public ReadOnly Property DocumentsTab() As clsGroupsDocumentsTab
		Get
			Try
				DocumentsTab = New clsGroupsDocumentsTab(_libraryTab)
			Catch
			End Try
		End Get
	End Property

	''' <summary>
	''' Returns the cached array itself, so changes made by a caller are seen by this instance.
	''' </summary>
	Public ReadOnly Property UsersTab() As clsGroupsUserTab()
		Get
			Try
				UsersTab = _userTabs
			Catch
			End Try
		End Get
	End Property

End Class

Public Class clsGroupsTopPanel

	Private _panel As Panel
	Private _layoutControls As Hashtable

	''' <summary>
	''' Indexes the panel's direct children of four ACT! field-control types by their
	''' GroupFieldDescriptor; other controls and nested children are ignored.
	''' </summary>
	Public Sub New(ByVal Panel As Panel)

		_layoutControls = New Hashtable
		_panel = Panel

		Dim i As Integer
		Dim pickList As Object
		Dim checkBox As Object
		Dim memoControl As Object
		Dim pictureBox As Object
		For i = 0 To _panel.Controls.Count - 1
			If _panel.Controls.Item(i).GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
				pickList = _panel.Controls.Item(i)
				' GroupFieldDescriptor is read through late binding. Hashtable.Add throws if two
				' controls share a descriptor, which would abort construction.
				_layoutControls.Add(pickList.GroupFieldDescriptor, pickList)
			ElseIf _panel.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
				checkBox = _panel.Controls.Item(i)
				_layoutControls.Add(checkBox.GroupFieldDescriptor, checkBox)
			ElseIf _panel.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupMemoControl" Then
				memoControl = _panel.Controls.Item(i)
				_layoutControls.Add(memoControl.GroupFieldDescriptor, memoControl)
			ElseIf _panel.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupPictureBox" Then
				pictureBox = _panel.Controls.Item(i)
				_layoutControls.Add(pictureBox.GroupFieldDescriptor, pictureBox)
			End If
		Next i

	End Sub

	''' <summary>
	''' Default property, so panel("text") looks up a context-menu item; when _panel is Nothing the
	''' getter yields Nothing.
	''' </summary>
	Default Public ReadOnly Property ContextMenuItem(ByVal [text] As String) As MenuItem
		Get
			If Not _panel Is Nothing Then
				Return GetMenuItem(_panel.ContextMenu, text)
			Else

			End If
		End Get
	End Property

	Public Sub HideMenuItem(ByVal Text As String)

		Dim mnuItem, parentMnuItem As MenuItem
		If Not _panel Is Nothing Then
			' Passes parentMnuItem along with the text; if it comes back set, the parent item is
			' hidden as well as the item itself.
			mnuItem = GetMenuItem(_panel.ContextMenu, Text, parentMnuItem)
			If Not mnuItem Is Nothing Then
				mnuItem.Visible = False
				If Not parentMnuItem Is Nothing Then
					parentMnuItem.Visible = False
				End If
			End If
		End If

	End Sub

	Public ReadOnly Property LayoutControls() As Hashtable
		Get
			Return _layoutControls
		End Get
	End Property

	''' <summary>
	''' Returns the control bound to the descriptor, or Nothing when no control was indexed for it.
	''' </summary>
	Public ReadOnly Property LayoutControl(ByVal f As GroupFieldDescriptor) As Object
		Get
			If _layoutControls.ContainsKey(f) Then
				Return _layoutControls(f)
			Else

			End If
		End Get
	End Property

End Class

''' <summary>
''' Wraps a tab page that is not one of the built-in tabs and gives the same lookups as
''' clsGroupsTopPanel, using the tab page as the source.
''' </summary>
Public Class clsGroupsUserTab

	Private _tabPage As TabPage
	Private _layoutControls As Hashtable

	''' <summary>
	''' Same indexing as the clsGroupsTopPanel constructor: only direct children of the four matched
	''' types are added, and a duplicate descriptor throws.
	''' </summary>
	Public Sub New(ByVal TabPage As TabPage)

		_layoutControls = New Hashtable
		_tabPage = TabPage

		Dim i As Integer
		Dim pickList As Object
		Dim checkBox As Object
		Dim memoControl As Object
		Dim pictureBox As Object
		For i = 0 To _tabPage.Controls.Count - 1
			If _tabPage.Controls.Item(i).GetType.ToString = "Act.UI.PickList.GroupPickListControl" Then
				pickList = _tabPage.Controls.Item(i)
				_layoutControls.Add(pickList.GroupFieldDescriptor, pickList)
			ElseIf _tabPage.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupCheckBox" Then
				checkBox = _tabPage.Controls.Item(i)
				_layoutControls.Add(checkBox.GroupFieldDescriptor, checkBox)
			ElseIf _tabPage.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupMemoControl" Then
				memoControl = _tabPage.Controls.Item(i)
				_layoutControls.Add(memoControl.GroupFieldDescriptor, memoControl)
			ElseIf _tabPage.Controls.Item(i).GetType.ToString = "Act.Framework.ComponentModel.GroupPictureBox" Then
				pictureBox = _tabPage.Controls.Item(i)
				_layoutControls.Add(pictureBox.GroupFieldDescriptor, pictureBox)
			End If
		Next i

	End Sub

	Default Public ReadOnly Property ContextMenuItem(ByVal [text] As String) As MenuItem
		Get
			If Not _tabPage Is Nothing Then
				Return GetMenuItem(_tabPage.ContextMenu, text)
			Else

			End If
		End Get
	End Property

	Public Sub HideMenuItem(ByVal Text As String)

		Dim mnuItem, parentMnuItem As MenuItem
		If Not _tabPage Is Nothing Then
			' Hides the matched item and, when GetMenuItem leaves parentMnuItem set, that parent
			' too; nothing happens if no item matches.
			mnuItem = GetMenuItem(_tabPage.ContextMenu, Text, parentMnuItem)
			If Not mnuItem Is Nothing Then
				mnuItem.Visible = False
				If Not parentMnuItem Is Nothing Then
					parentMnuItem.Visible = False
				End If
			End If
		End If

	End Sub

	Public ReadOnly Property LayoutControls() As Hashtable
		Get
			Return _layoutControls
		End Get
	End Property

	''' <summary>
	''' Looks the descriptor up in the table built by the constructor and yields Nothing when it is
	''' absent.
	''' </summary>
	Public ReadOnly Property LayoutControl(ByVal f As GroupFieldDescriptor) As Object
		Get
			If _layoutControls.ContainsKey(f) Then
				Return _layoutControls(f)
			Else

			End If
		End Get
	End Property

End Class
