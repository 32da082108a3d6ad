' Finds the company detail view inside the application window and exposes its parts through
' wrapper objects. The constructor walks the window's controls once and keeps the detail view and
' the top view bar. Inside the view it wraps the "paneldetail" panel as a clsCompanyTopPanel. It
' then sorts the tab control's pages into six built-in tabs by name and wraps every other page as
' a clsCompanyUserTab. Fields stay as found at construction, because nothing is searched again,
' and most tab properties build a fresh wrapper on each read.
Imports Act.UI

Public Class clsCompanyView

    Private _ACTAPP As ActApplication
    Private _View As Object
    Private _topView As clsCompanyTopPanel
    Private _notesTab As TabPage
    Private _historyTab As TabPage
    Private _activitiesTab As TabPage
    Private _opportunityTab As TabPage
    Private _contactsTab As TabPage
    Private _libraryTab As TabPage
    ''' <summary>
    ''' Starts with one slot; the scan keeps one empty slot at the end, which the trim after the
    ''' scan removes.
    ''' </summary>
    Private _userTabs(0) As clsCompanyUserTab
    Private _tabControl As TabControl
    Private _topViewBar As Act.UI.Core.ViewBar

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP

        Dim i As Integer


        ' Only top-level children of the application window are examined; the window is cast to
        ' Control to reach them.
        For i = 0 To CType(_ACTAPP, System.Windows.Forms.Control).Controls.Count - 1
            If TypeOf CType(_ACTAPP, System.Windows.Forms.Control).Controls(i) Is System.Windows.Forms.Panel Then
                ' Only panels with an empty Name are searched for the detail view.
                If CType(_ACTAPP, System.Windows.Forms.Control).Controls(i).Name.ToLower = "" Then
                    Dim j As Integer
                    For j = 0 To CType(_ACTAPP, System.Windows.Forms.Control).Controls(i).Controls.Count - 1
                        If CType(_ACTAPP, System.Windows.Forms.Control).Controls(i).Controls(j).GetType.ToString = "Act.UI.Companies.Views.CompanyDetailView" Then
                            _View = CType(_ACTAPP, System.Windows.Forms.Control).Controls(i).Controls(j)
                            ' Exit For leaves only the inner loop, so a detail view in a later
                            ' unnamed panel would replace this one; a later ViewBar likewise
                            ' replaces an earlier one.
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf CType(_ACTAPP, System.Windows.Forms.Control).Controls(i) Is Act.UI.Core.ViewBar Then
                _topViewBar = CType(_ACTAPP, System.Windows.Forms.Control).Controls(i)
            End If
        Next

        If Not _View Is Nothing Then

            ' _View is Object, so Controls and Name are resolved late-bound at run time.
            For i = 0 To _View.Controls.Count - 1
                If _View.Controls(i).Name.ToLower = "paneldetail" Then
                    _topView = New clsCompanyTopPanel(_View.Controls(i))
                ElseIf _View.Controls(i).Name.ToLower = "paneltabs" Then
                    Dim y As Integer
                    For y = 0 To _View.Controls(i).Controls.Count - 1
                        If TypeOf _View.Controls(i).Controls(y) Is TabControl Then
                            _tabControl = _View.Controls(i).Controls(y)
                            Dim j As Integer
                            For j = 0 To _tabControl.Controls.Count - 1
                                ' Names are compared in lower case, so case is ignored; any page
                                ' not among the six known names becomes a user tab.
                                Dim name As String = _tabControl.Controls(j).Name.ToLower
                                If name = "contactstab" Then
                                    _contactsTab = _tabControl.Controls(j)
                                Else
                                    If name = "notestab" Then
                                        _notesTab = _tabControl.Controls(j)
                                    Else
                                        If name = "historytab" Then
                                            _historyTab = _tabControl.Controls(j)
                                        Else
                                            If name = "activitiestab" Then
                                                _activitiesTab = _tabControl.Controls(j)
                                            Else
                                                If name = "opportunitytab" Then
                                                    _opportunityTab = _tabControl.Controls(j)
                                                Else
                                                    If name = "librarytab" Then
                                                        _libraryTab = _tabControl.Controls(j)
                                                    Else
                                                        ' Fill the current last slot, then grow by one:
                                                        ' after two user tabs the upper bound is 2 and slot
                                                        ' 2 is empty.
                                                        _userTabs(_userTabs.GetUpperBound(0)) = New clsCompanyUserTab(_tabControl.Controls(j))
                                                        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        End If
        ' Drop the trailing empty slot: two user tabs go from upper bound 2 to 1. With none, or
        ' with no detail view found, upper bound 0 becomes -1, giving an empty array.
        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)

    End Sub

    Public ReadOnly Property View() As Object
        Get
            ' Returns Nothing when no detail view was found.
            Try
                View = _View
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property TopPanel() As clsCompanyTopPanel
        Get
            Try
                ' Nothing if the view had no "paneldetail" control.
                TopPanel = _topView
            Catch ex As Exception

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Builds a new clsTopViewBar on every read, passing _topViewBar even when no view bar was
    ''' found. It has no Try, so a constructor exception reaches the caller.
    ''' </summary>
    Public ReadOnly Property TopViewBar() As clsTopViewBar
        Get
            TopViewBar = New clsTopViewBar(_topViewBar)
        End Get
    End Property

    Public ReadOnly Property TabControl() As System.Windows.Forms.TabControl
        Get
            Try
                TabControl = _tabControl
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property NotesTab() As clsCpyNotesTab
        Get
            Try
                ' Each read wraps the page in a new object; if construction throws, the Catch
                ' swallows it and the property returns Nothing. The other Try-wrapped tab
                ' properties behave the same.
                NotesTab = New clsCpyNotesTab(_notesTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property HistoryTab() As clsCpyHistoryTab
        Get
            Try
                HistoryTab = New clsCpyHistoryTab(_historyTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property ActivitiesTab() As clsCpyActivitiesTab
        Get
            Try
                ActivitiesTab = New clsCpyActivitiesTab(_activitiesTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property OpportunitiesTab() As clsCpyOpportunitiesTab
        Get
            ' Unlike the other tab properties, this one has no Try, so an exception from the
            ' wrapper constructor propagates.
            OpportunitiesTab = New clsCpyOpportunitiesTab(_opportunityTab)
        End Get
    End Property

    Public ReadOnly Property ContactsTab() As clsCpyContactsTab
        Get
            Try
                ContactsTab = New clsCpyContactsTab(_contactsTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property DocumentsTab() As clsCpyDocumentsTab
        Get
            Try
                DocumentsTab = New clsCpyDocumentsTab(_libraryTab)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property UsersTab() As clsCompanyUserTab()
        Get
            Try
                ' Returns the field array itself, so element changes made by a caller are shared
                ' with this object.
                UsersTab = _userTabs
            Catch ex As Exception

            End Try
        End Get
    End Property

End Class
