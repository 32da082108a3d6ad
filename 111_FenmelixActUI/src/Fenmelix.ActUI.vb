' Locates controls inside the host ActApplication's contact detail screen and hands them out
' through typed wrappers. It walks the control tree and matches full type names and lower-cased
' control names. ContactDetailsView does all the searching once, in its constructor, and caches
' what it finds in fields. Its properties then return those fields, or build a fresh wrapper
' around one on each read. ContactTopPanel is built from the detail view's "paneldetail" panel and
' indexes its field controls by ContactFieldDescriptor, so callers can reach a field's control,
' the button just right of it, or context menu items. Any control the search misses stays Nothing,
' and most properties turn a resulting exception into a Nothing result.
Imports Act.UI
Imports Act.UI.Core
Imports Act.Framework.Core
Imports Act.Framework.Contacts
Imports Act.Framework.ComponentModel
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Each instance captures the control tree only at construction, since no other member searches it
''' again, so controls the host adds or replaces later are not seen.
''' </summary>
Public Class ContactDetailsView
    Private _ACTAPP As ActApplication
    Private _View As Object
    Private _topView As ContactTopPanel
    Private _notesTab As System.Windows.Forms.TabPage
    Private _historyTab As System.Windows.Forms.TabPage
    Private _activitiesTab As System.Windows.Forms.TabPage
    Private _opportunityTab As System.Windows.Forms.TabPage
    Private _groupsTab As Object
    Private _companiesTab As Object
    Private _secondaryTab As System.Windows.Forms.TabPage
    Private _relationshipsTab As System.Windows.Forms.TabPage
    Private _libraryTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Starts with one slot at index 0; while user tabs are collected, the array always keeps one
    ''' unused slot at its end.
    ''' </summary>
    Private _userTabs(0) As ContactUserTab
    Private _tabControl As System.Windows.Forms.TabControl
    Private _navBar As Object
    Private _topViewBar As Core.ViewBar

    ''' <summary>
    ''' Works in two passes. The first scans the application's top-level controls for the detail
    ''' view, the side bar and the view bar. The second runs only if the detail view was found, and
    ''' walks its panels and tab pages. Type checks compare GetType.ToString against full type
    ''' names, so a subclass with another name does not match.
    ''' </summary>
    Public Sub New(ByVal ACTAPP As ActApplication)
        _ACTAPP = ACTAPP
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer

        For a = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf _ACTAPP.Controls(a) Is Panel Then
                If _ACTAPP.Controls(a).Name.ToLower = "" Then
                    For b = 0 To _ACTAPP.Controls(a).Controls.Count - 1
                        ' Exit For leaves only this inner loop and the outer loop goes on, so a
                        ' later qualifying panel holding another ContactDetailView would replace
                        ' _View.
                        If _ACTAPP.Controls(a).Controls(b).GetType.ToString = "Act.UI.ContactViews.ContactDetailView" Then
                            _View = _ACTAPP.Controls(a).Controls(b)
                            Exit For
                        End If
                    Next
                ElseIf _ACTAPP.Controls(a).Name.ToLower = "navigationbarpanel" Then
                    For b = 0 To _ACTAPP.Controls(a).Controls.Count - 1
                        ' There is no Exit For here, so when the panel holds several SideBar
                        ' controls the last one found is kept.
                        If _ACTAPP.Controls(a).Controls(b).GetType.ToString = "DevComponents.DotNetBar.SideBar" Then
                            _navBar = _ACTAPP.Controls(a).Controls(b)
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(a) Is Core.ViewBar Then
                ' Only a ViewBar sitting directly on the application is found; nested controls are
                ' not searched for it.
                _topViewBar = _ACTAPP.Controls(a)
            End If
        Next

        If Not _View Is Nothing Then
            For a = 0 To _View.Controls.Count - 1
                If _View.Controls(a).Name.ToLower = "paneldetail" Then
                    ' The panel goes to ContactTopPanel, which indexes its field controls at once.
                    _topView = New ContactTopPanel(_View.Controls(a))
                ElseIf _View.Controls(a).Name.ToLower = "paneltabs" Then
                    For b = 0 To _View.Controls(a).Controls.Count - 1
                        If TypeOf (_View.Controls(a).Controls(b)) Is TabControl Then
                            ' If "paneltabs" held more than one TabControl, _tabControl ends as
                            ' the last one, while the pages of every one are still classified and
                            ' their user tabs collected.
                            _tabControl = _View.Controls(a).Controls(b)
                            For c = 0 To _tabControl.Controls.Count - 1
                                ' Names are compared lower-cased, so "NotesTab" and "notestab"
                                ' both match; a name repeated on two pages leaves the later page
                                ' in the field.
                                Select Case _tabControl.Controls(c).Name.ToLower
                                    Case "notestab"
                                        _notesTab = _tabControl.Controls(c)
                                    Case "historytab"
                                        _historyTab = _tabControl.Controls(c)
                                    Case "activitiestab"
                                        _activitiesTab = _tabControl.Controls(c)
                                    Case "opportunitytab"
                                        _opportunityTab = _tabControl.Controls(c)
                                    Case "groupstab"
                                        ' The groups page itself is not kept; only its children
                                        ' named groupsctrl and companiesctrl are stored, as
                                        ' untyped objects.
                                        For d = 0 To _tabControl.Controls(c).Controls.Count - 1
                                            Select Case _tabControl.Controls(c).Controls(d).Name.ToLower
                                                Case "groupsctrl"
                                                    _groupsTab = _tabControl.Controls(c).Controls(d)
                                                Case "companiesctrl"
                                                    _companiesTab = _tabControl.Controls(c).Controls(d)
                                            End Select
                                        Next
                                    Case "secondarytab"
                                        _secondaryTab = _tabControl.Controls(c)
                                    Case "contactassociationtab"
                                        _relationshipsTab = _tabControl.Controls(c)
                                    Case "librarytab"
                                        _libraryTab = _tabControl.Controls(c)
                                    Case Else
                                        ' A page with any unrecognised name counts as a user tab.
                                        ' It fills the spare last slot, and then the array grows
                                        ' by one so an empty slot is ready again. With one user
                                        ' tab, slot 0 is filled and the bound goes from 0 to 1.
                                        _userTabs(_userTabs.GetUpperBound(0)) = New ContactUserTab(_tabControl.Controls(c))
                                        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
                                End Select
                            Next
                        End If
                    Next
                End If
            Next
        End If
        ' Drops the spare trailing slot. With two user tabs the bound goes 0→1→2 and is
        ' trimmed back to 1. With none, or when no detail view was found, it becomes -1, an
        ' empty array.
        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)
    End Sub

    Public ReadOnly Property View() As Object
        Get
            Try
                Return _View
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property TopPanel() As ContactTopPanel
        Get
            Try
                Return _topView
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' A new wrapper is built on every read, and with no Try here any exception from its
    ''' constructor reaches the caller.
    ''' </summary>
    Public ReadOnly Property TopViewBar() As TopViewBar
        Get
            Return New TopViewBar(_topViewBar)
        End Get
    End Property


    Public ReadOnly Property TabControl() As TabControl
        Get
            Try
                Return _tabControl
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Each read builds a new wrapper around the cached page, so two reads return different
    ''' objects; if the wrapper's constructor throws, the caller gets Nothing.
    ''' </summary>
    Public ReadOnly Property NotesTab() As ContactNotesTab
        Get
            Try
                Return New ContactNotesTab(_notesTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property HistoryTab() As ContactHistoryTab
        Get
            Try
                Return New ContactHistoryTab(_historyTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property ActivitiesTab() As ContactActivitiesTab
        Get
            Try
                Return New ContactActivitiesTab(_activitiesTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property OpportunitiesTab() As ContactOpportunitiesTab
        Get
            Try
                Return New ContactOpportunitiesTab(_opportunityTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Wraps the groupsctrl control found inside the groups page, not the page itself.
    ''' </summary>
    Public ReadOnly Property GroupsTab() As ContactGroupsTab
        Get
            Try
                Return New ContactGroupsTab(_groupsTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Wraps the companiesctrl control taken from that same groups page.
    ''' </summary>
    Public ReadOnly Property CompaniesTab() As ContactCompaniesTab
        Get
            Try
                Return New ContactCompaniesTab(_companiesTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property SecondaryTab() As ContactSecondaryTab
        Get
            Try
                Return New ContactSecondaryTab(_secondaryTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Wraps the page named "contactassociationtab".
    ''' </summary>
    Public ReadOnly Property RelationshipsTab() As ContactRelationshipsTab
        Get
            Try
                Return New ContactRelationshipsTab(_relationshipsTab)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Wraps the page named "librarytab"; when the wrapper throws, the Catch falls through to End
    ''' Get and the property yields Nothing, the default value.
    ''' </summary>
    Public ReadOnly Property DocumentsTab() As ContactDocumentsTab
        Get
            Try
                Return New ContactDocumentsTab(_libraryTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached array itself, so changes a caller makes to its elements show in later
    ''' reads; the array is empty when no user tabs were found.
    ''' </summary>
    Public ReadOnly Property UsersTab() As ContactUserTab()
        Get
            Try
                Return _userTabs
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' _View is late-bound. When no detail view was found, or its parent cannot convert to Panel,
    ''' the exception is caught and the caller gets Nothing.
    ''' </summary>
    Public ReadOnly Property Parent() As Panel
        Get
            Try
                Return _View.Parent
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Wraps the SideBar taken from "navigationbarpanel" and builds a new wrapper on each read.
    ''' </summary>
    Public ReadOnly Property NavBar() As NavBar
        Get
            Try
                Return New NavBar(_navBar)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

End Class


''' <summary>
''' Its index of field controls is fixed when it is constructed and is never refreshed.
''' </summary>
Public Class ContactTopPanel
    Private _panel As Panel
    ''' <summary>
    ''' Maps each ContactFieldDescriptor to its field's control; only picklist, check box, memo and
    ''' picture box controls are indexed.
    ''' </summary>
    Private _layoutControls As New Hashtable

    Public Sub New(ByVal Panel As Panel)
        _panel = Panel
        Dim i As Integer
        Dim checkBox As Object, memo As Object, picklist As Object, picture As Object
        ' ContactFieldDescriptor is read from each control by late binding. Hashtable.Add throws
        ' on a key already present or on a Nothing key, and the empty Catch swallows that. So when
        ' two controls share a descriptor, the first in the panel's Controls order stays indexed.
        For i = 0 To _panel.Controls.Count - 1
            If _panel.Controls(i).GetType.ToString = "Act.UI.PickList.NuPicklistControl" Then
                picklist = _panel.Controls(i)
                Try
                    _layoutControls.Add(picklist.ContactFieldDescriptor, picklist)
                Catch ex As Exception
                End Try
            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactCheckBox" Then
                checkBox = _panel.Controls(i)
                Try
                    _layoutControls.Add(checkBox.ContactFieldDescriptor, checkBox)
                Catch ex As Exception
                End Try
            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactMemoControl" Then
                memo = _panel.Controls(i)
                Try
                    _layoutControls.Add(memo.ContactFieldDescriptor, memo)
                Catch ex As Exception
                End Try
            ElseIf _panel.Controls(i).GetType.ToString = "Act.Framework.ComponentModel.ContactPictureBox" Then
                picture = _panel.Controls(i)
                Try
                    _layoutControls.Add(picture.ContactFieldDescriptor, picture)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' As the default property, an instance can be indexed by menu text directly; when _panel is
    ''' Nothing the getter reaches End Get without a Return and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _panel Is Nothing Then
                Return GetMenuItem(_panel.ContextMenu, text)
            End If

        End Get

    End Property

    ''' <summary>
    ''' When the named item is found, it is hidden together with relatedItem if GetMenuItem supplies
    ''' one. Items are hidden, not removed, so they can be shown again; nothing happens when no item
    ''' matches.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim item As MenuItem, relatedItem As MenuItem
        If Not _panel Is Nothing Then
            item = GetMenuItem(_panel.ContextMenu, Text, relatedItem)
            If Not item Is Nothing Then
                item.Visible = False
                If Not relatedItem Is Nothing Then
                    relatedItem.Visible = False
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
    ''' Yields Nothing for a descriptor that was never indexed, including one dropped as a duplicate
    ''' during construction.
    ''' </summary>
    Public ReadOnly Property LayoutControl(ByVal f As Act.Framework.Contacts.ContactFieldDescriptor) As Object
        Get
            If LayoutControls.ContainsKey(f) Then
                Return LayoutControls(f)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Looks for a button with the same Top as the field's control whose Left is exactly 2 pixels
    ''' past that control's right edge. For a control with Left 100, Width 150 and Top 40, the
    ''' button needs Top 40 and Left 252. The first such button in the panel's Controls order is
    ''' returned.
    ''' </summary>
    Public Function GetButtonNextToField(ByVal f As Act.Framework.Contacts.ContactFieldDescriptor) As Button
        Dim Control As Object
        Try
            If LayoutControls.ContainsKey(f) Then Control = LayoutControls(f)
            If Not Control Is Nothing Then
                For i As Integer = 0 To _panel.Controls.Count - 1
                    If TypeOf _panel.Controls(i) Is Button Then
                        ' Top, Left and Width of Control are resolved by late binding. An
                        ' exception there is swallowed, and with no match the function ends
                        ' without a Return, so either way the result is Nothing.
                        If _panel.Controls(i).Top = Control.Top Then
                            If _panel.Controls(i).Left = Control.Left + Control.Width + 2 Then
                                Return _panel.Controls(i)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

End Class
