' Finds the group detail view inside the running application window and exposes its top panel, tab
' control and tab pages as wrapper objects. The constructor does all the discovery once. It scans
' the application's top-level controls for an unnamed panel holding a control whose runtime type
' name is the group detail view. It then walks that view's named child panels to pick out the
' detail panel and every tab page. The properties afterwards only read the cached fields, and the
' tab properties build a fresh wrapper on each call.
Imports Act.UI

Public Class GroupDetailsView

    Sub New(ByVal ACTAPP As ActApplication)
        Dim i, j, k As Integer
        _ACTAPP = ACTAPP
        ' Controls are matched by type-name string, so the detail view is held late bound as
        ' Object. Exit For only leaves the inner loop, so a later unnamed panel with a matching
        ' child, or a later view bar, replaces the one found earlier.
        For i = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf _ACTAPP.Controls(i) Is System.Windows.Forms.Panel Then
                If _ACTAPP.Controls(i).Name.ToLower = "" Then
                    For j = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        If _ACTAPP.Controls(i).Controls(j).GetType.ToString = "Act.UI.Groups.Views.GroupDetailView" Then
                            _View = _ACTAPP.Controls(i).Controls(j)
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(i) Is Act.UI.Core.ViewBar Then
                _topViewBar = _ACTAPP.Controls(i)
            End If
        Next
        ' With no detail view, every field except the view bar stays Nothing, and the user tab
        ' array is left empty.
        If _View IsNot Nothing Then
            ' Because _View is Object, Controls and Name are resolved at run time here, and names
            ' are compared in lower case so their casing does not matter.
            For i = 0 To _View.Controls.Count - 1
                With _View.Controls(i)
                    If .Name.ToLower = "paneldetail" Then
                        _topView = New GroupsTopPanel(_View.Controls(i))
                    ElseIf _View.Controls(i).Name.ToLower = "paneltabs" Then
                        With _View.Controls(i)
                            For j = 0 To .Controls.Count - 1
                                ' Every TabControl under the tabs panel is scanned and its pages
                                ' feed the same fields, while _tabControl keeps the last one
                                ' found.
                                If TypeOf _View.Controls(i).Controls(j) Is System.Windows.Forms.TabControl Then
                                    _tabControl = _View.Controls(i).Controls(j)
                                    For k = 0 To _tabControl.Controls.Count - 1
                                        Select Case _tabControl.Controls(k).Name.ToLower
                                            Case "contactstab"
                                                _contactsTab = _tabControl.Controls(k)
                                            Case "notestab"
                                                _notesTab = _tabControl.Controls(k)
                                            Case "historytab"
                                                _historyTab = _tabControl.Controls(k)
                                            Case "activitiestab"
                                                _activitiesTab = _tabControl.Controls(k)
                                            Case "opportunitytab"
                                                _opportunityTab = _tabControl.Controls(k)
                                            Case "librarytab"
                                                _libraryTab = _tabControl.Controls(k)
                                            Case Else
                                                ' A page whose name matches none of the six built-in
                                                ' tabs becomes a user tab. The array always carries
                                                ' one spare slot at its end: the new tab fills that
                                                ' slot, then the array grows by one.
                                                _userTabs(_userTabs.GetUpperBound(0)) = New GroupsUserTab(_tabControl.Controls(k))
                                                ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
                                        End Select
                                    Next k
                                End If
                            Next j
                        End With
                    End If
                End With
            Next
        End If
        ' Drops the spare trailing slot. With two user tabs the length goes 1, 2, 3 and this trim
        ' leaves 2; with none it goes from 1 to 0.
        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)
    End Sub
    Private _ACTAPP As ActApplication
    Private _View As Object
    Private _topView As GroupsTopPanel
    Private _notesTab, _historyTab, _activitiesTab, _opportunityTab, _contactsTab, _libraryTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' An upper bound of 0 gives the single spare slot that the constructor's fill-then-grow step
    ''' relies on.
    ''' </summary>
    Private _userTabs(0) As GroupsUserTab
    Private _tabControl As System.Windows.Forms.TabControl
    Private _topViewBar As Act.UI.Core.ViewBar

    Public ReadOnly Property View() As Object
        Get
            Try
                Return _View
            Catch ex As Exception
            End Try
        End Get
    End Property
    ''' <summary>
    ''' There is no Try here, so an exception from the TopViewBar constructor reaches the caller.
    ''' Each read wraps the same view bar in a new object.
    ''' </summary>
    Public ReadOnly Property TopViewBar() As TopViewBar
        Get
            Return New TopViewBar(_topViewBar)
        End Get
    End Property
    Public ReadOnly Property TopPanel() As GroupsTopPanel
        Get
            Try
                Return _topView
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property TabControl() As System.Windows.Forms.TabControl
        Get
            Try
                Return _tabControl
            Catch ex As Exception
            End Try
        End Get
    End Property
    ''' <summary>
    ''' If the wrapper's constructor throws, the exception is swallowed and the getter returns
    ''' Nothing. The tab properties below behave the same way.
    ''' </summary>
    Public ReadOnly Property NotesTab() As GroupsNotesTab
        Get
            Try
                Return New GroupsNotesTab(_notesTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property HistoryTab() As GroupsHistoryTab
        Get
            Try
                Return New GroupsHistoryTab(_historyTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property ActivitiesTab() As GroupsActivitiesTab
        Get
            Try
                Return New GroupsActivitiesTab(_activitiesTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property OpportunitiesTab() As GroupsOpportunitiesTab
        Get
            Try
                Return New GroupsOpportunitiesTab(_opportunityTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property ContactsTab() As GroupsContactsTab
        Get
            Try
                Return New GroupsContactsTab(_contactsTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    Public ReadOnly Property DocumentsTab() As GroupsDocumentsTab
        Get
            Try
                Return New GroupsDocumentsTab(_libraryTab)
            Catch ex As Exception
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns the internal array itself, so changes a caller makes to its elements are seen by
    ''' this object.
    ''' </summary>
    Public ReadOnly Property UsersTab() As GroupsUserTab()
        Get
            Try
                Return _userTabs
            Catch ex As Exception
            End Try
        End Get
    End Property

End Class
