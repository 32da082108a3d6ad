' Wraps a host application's contact detail screen by walking its WinForms control tree once, in
' the constructor, and keeping references to the panels, tab pages, side bar and view bar it finds
' by lowercase name or by full type-name string. clsContactView scans the application's top-level
' controls, then the detail view's "paneldetail" and "paneltabs" children, and hands the detail
' panel to clsContactTopPanel. clsContactTopPanel indexes that panel's field controls by their
' ContactFieldDescriptor and uses the index to find menu items and the button beside a field.
' Nothing is rescanned later, so controls created after construction are not seen.
Imports Act.UI
Imports Act.UI.ContactViews
Public Class clsContactView

    Private _ACTAPP As ActApplication
    Private _View As Object
    Private _topView As clsContactTopPanel
    Private _notesTab As System.Windows.Forms.TabPage
    Private _historyTab As System.Windows.Forms.TabPage
    Private _activitiesTab As System.Windows.Forms.TabPage
    Private _opportunityTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' These fields are declared without a type, so they hold Object and every member call on them
    ''' is late bound; for the groups tab, the child controls are stored here, not the tab page
    ''' itself.
    ''' </summary>
    Private _groupsTab 'GroupsMemberControl
    Private _companiesTab 'CompaniesMemberControl
    Private _secondaryTab As System.Windows.Forms.TabPage
    Private _libraryTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Starts with one slot; while filling, the constructor always keeps the last slot empty, and
    ''' trims it once at the end.
    ''' </summary>
    Private _userTabs(0) As clsContactUserTab
    Private _tabControl As System.Windows.Forms.TabControl
    Private _navBar 'SideBar
    Private _topViewBar As Act.UI.Core.ViewBar

    Sub New(ByVal ACTAPP As ActApplication)
        _ACTAPP = ACTAPP

        ' Only Exit For in the inner loop stops early, so if several unnamed panels hold a detail
        ' view, the last one scanned is kept.
        For i As Integer = 0 To ACTAPP.Controls.Count - 1
            If TypeOf ACTAPP.Controls(i) Is Panel Then
                'contact view has no name, so get first panel!!
                If ACTAPP.Controls(i).Name.ToLower = "" Then
                    For j As Integer = 0 To ACTAPP.Controls(i).Controls.Count - 1
                        ' Comparing GetType().ToString() with a full type name matches that exact
                        ' type only, so a subclass of it would not be picked up.
                        If ACTAPP.Controls(i).Controls(j).GetType().ToString() = "Act.UI.ContactViews.ContactDetailView" Then
                            _View = ACTAPP.Controls(i).Controls(j)
                            Exit For
                        End If
                    Next
                ElseIf ACTAPP.Controls(i).Name.ToLower = "navigationbarpanel" Then
                    For j As Integer = 0 To ACTAPP.Controls(i).Controls.Count - 1
                        ' No Exit For here, so if the navigation panel holds more than one SideBar
                        ' the last is kept.
                        If ACTAPP.Controls(i).Controls(j).GetType().ToString() = "DevComponents.DotNetBar.SideBar" Then
                            _navBar = ACTAPP.Controls(i).Controls(j)
                        End If
                    Next
                End If
            ElseIf TypeOf ACTAPP.Controls(i) Is Act.UI.Core.ViewBar Then
                _topViewBar = ACTAPP.Controls(i)
            End If
        Next

        ' When no detail view was found, every tab field stays Nothing and _userTabs keeps its
        ' single empty slot.
        If Not _View Is Nothing Then
            For i As Integer = 0 To _View.Controls.Count - 1
                If _View.Controls(i).Name.ToLower = "paneldetail" Then
                    _topView = New clsContactTopPanel(_View.Controls(i))
                ElseIf _View.Controls(i).Name.ToLower = "paneltabs" Then

                    ' Holds the last child index, not the count, since the loop bound is
                    ' inclusive.
                    Dim tabsCount As Integer = _View.Controls(i).Controls.Count - 1
                    '****** LOOP BELOW LOOPS INTO PANEL TABS           
                    For j As Integer = 0 To tabsCount
                        Dim oTemp = _View.Controls(i).Controls(j)

                        If TypeOf oTemp Is TabControl Then

                            _tabControl = _View.Controls(i).Controls(j)

                            For k As Integer = 0 To _tabControl.Controls.Count - 1
                                ' Tab pages are classified by lowercase name, and any name not
                                ' listed falls to Case Else and is treated as a user tab.
                                Select Case _tabControl.Controls(k).Name.ToLower
                                    Case "notestab" : _notesTab = _tabControl.Controls(k)
                                    Case "historytab" : _historyTab = _tabControl.Controls(k)
                                    Case "activitiestab" : _activitiesTab = _tabControl.Controls(k)
                                    Case "opportunitytab" : _opportunityTab = _tabControl.Controls(k)
                                    Case "groupstab"
                                        For l As Integer = 0 To _tabControl.Controls(k).Controls.Count - 1
                                            Select Case _tabControl.Controls(k).Controls(l).Name.ToLower
                                                Case "groupsctrl" : _groupsTab = _tabControl.Controls(k).Controls(l)
                                                Case "companiesctrl" : _companiesTab = _tabControl.Controls(k).Controls(l)
                                            End Select
                                        Next
                                    Case "secondarytab" : _secondaryTab = _tabControl.Controls(k)
                                    Case "librarytab" : _libraryTab = _tabControl.Controls(k)
                                    Case Else
                                        ' The new wrapper goes into the empty last slot, then the
                                        ' array grows by one. With two user tabs, the first fills
                                        ' slot 0 and the array grows to 2 slots, the second fills
                                        ' slot 1 and it grows to 3.
                                        _userTabs(_userTabs.GetUpperBound(0)) = New clsContactUserTab(_tabControl.Controls(k))
                                        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) + 1)
                                End Select
                            Next
                        End If
                    Next
                End If
            Next
        End If

        ' Drops the empty slot at the end. With 2 user tabs the array reaches 3 slots and is
        ' cut back to 2. With none, or when no contact view was found, it becomes an empty array.
        ReDim Preserve _userTabs(_userTabs.GetUpperBound(0) - 1)
    End Sub

    REM ******** PROPERTIES ********
    Public ReadOnly Property View()
        Get
            Try
                Return _View
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property TopPanel() As clsContactTopPanel
        Get
            Try
                Return _topView
            Catch ex As Exception
            End Try

        End Get
    End Property

    Public ReadOnly Property TopViewBar() As clsTopViewBar
        Get
            ' A new clsTopViewBar is built on every read, around whatever _topViewBar holds,
            ' including Nothing, and no Try guards this constructor.
            TopViewBar = New clsTopViewBar(_topViewBar)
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

    Public ReadOnly Property NotesTab() As clsContactNotesTab
        Get
            Try
                ' Each read builds a new wrapper around the stored page, which may be Nothing if
                ' no tab of that name was found. An exception from the constructor is swallowed
                ' and the property then returns Nothing.
                Return New clsContactNotesTab(_notesTab)
            Catch ex As Exception
            End Try

        End Get
    End Property

    Public ReadOnly Property HistoryTab() As clsContactHistoryTab
        Get
            Try
                Return New clsContactHistoryTab(_historyTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property ActivitiesTab() As clsContactActivitiesTab
        Get
            Try
                Return New clsContactActivitiesTab(_activitiesTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property OpportunitiesTab() As clsContactOpportunitiesTab
        Get
            Try
                Return New clsContactOpportunitiesTab(_opportunityTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property GroupsTab() As clsContactGroupsTab
        Get
            Try
                Return New clsContactGroupsTab(_groupsTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property CompaniesTab() As clsContactCompaniesTab
        Get
            Try
                Return New clsContactCompaniesTab(_companiesTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property SecondaryTab() As clsContactSecondaryTab
        Get
            Try
                Return New clsContactSecondaryTab(_secondaryTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property DocumentsTab() As clsContactDocumentsTab
        Get
            Try
                Return New clsContactDocumentsTab(_libraryTab)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property UsersTab() As clsContactUserTab()
        Get
            Try
                ' Returns the stored array itself, so a caller that changes its elements changes
                ' what later reads see.
                Return _userTabs
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property Parent() As System.Windows.Forms.Panel
        Get
            Try
                ' _View is late bound; if it is Nothing, the access throws, the Catch swallows it,
                ' and the property returns Nothing.
                Return _View.Parent
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property NavBar() As clsNavBar
        Get
            Try
                ' A new clsNavBar is built on every read; if its constructor throws, the property
                ' returns Nothing.
                Return New clsNavBar(_navBar)
            Catch ex As Exception
            End Try
        End Get
    End Property


End Class

''' <summary>
''' Indexes the detail panel's field controls by their ContactFieldDescriptor and uses them to
''' locate context menu items and the button beside a field.
''' </summary>
Public Class clsContactTopPanel

    Private _panel As Panel
    Private _layoutControls As New Hashtable

    Sub New(ByVal Panel As Panel)
        _panel = Panel

        ' Only four exact type names are indexed. Hashtable.Add throws on a Nothing key or a
        ' duplicate descriptor; that is swallowed, so the first control for each descriptor wins
        ' and controls without one are skipped.
        For i As Integer = 0 To _panel.Controls.Count - 1

            If _panel.Controls(i).GetType().ToString() = "Act.UI.PickList.NuPicklistControl" Then
                Dim oTemp As Object = _panel.Controls(i)
                Try
                    ' ContactFieldDescriptor is read by late binding on an Object, so a control
                    ' lacking that member also throws into the empty Catch.
                    _layoutControls.Add(oTemp.ContactFieldDescriptor, oTemp)
                Catch ex As Exception
                End Try

            ElseIf _panel.Controls(i).GetType().ToString() = "Act.Framework.ComponentModel.ContactCheckBox" Then
                Dim oTemp As Object = _panel.Controls(i)
                Try
                    _layoutControls.Add(oTemp.ContactFieldDescriptor, oTemp)
                Catch ex As Exception
                End Try
            ElseIf _panel.Controls(i).GetType().ToString() = "Act.Framework.ComponentModel.ContactMemoControl" Then
                Dim oTemp As Object = _panel.Controls(i)
                Try
                    _layoutControls.Add(oTemp.ContactFieldDescriptor, oTemp)
                Catch ex As Exception

                End Try
            ElseIf _panel.Controls(i).GetType().ToString() = "Act.Framework.ComponentModel.ContactPictureBox" Then
                Dim oTemp As Object = _panel.Controls(i)
                Try
                    _layoutControls.Add(oTemp.ContactFieldDescriptor, oTemp)
                Catch ex As Exception

                End Try

            End If
        Next


    End Sub

    REM ******** PROPERTIES ********
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            ' With no panel, nothing is assigned and the property returns Nothing.
            If Not _panel Is Nothing Then
                ContextMenuItem = GetMenuItem(_panel.ContextMenu, text)
            End If

        End Get
    End Property

    REM ******** FUNCTIONS *************
    Public Sub HideMenuItem(ByVal Text As String)
        Dim item As System.Windows.Forms.MenuItem
        Dim parentItem As System.Windows.Forms.MenuItem

        If Not _panel Is Nothing Then
            item = GetMenuItem(_panel.ContextMenu, Text, parentItem)
            If Not item Is Nothing Then
                item.Visible = False
                ' Besides the item, its parent menu item is hidden when one is returned, which
                ' hides the whole submenu that contains the item.
                If Not parentItem Is Nothing Then parentItem.Visible = False
            End If

        End If

    End Sub

    Public ReadOnly Property LayoutControls() As System.Collections.Hashtable
        Get
            Return _layoutControls
        End Get
    End Property

    Public ReadOnly Property LayoutControl(ByVal f As Act.Framework.Contacts.ContactFieldDescriptor)
        Get
            If Me.LayoutControls.ContainsKey(f) Then
                ' The property is untyped, so it returns Object; a descriptor that is not indexed
                ' falls through and yields Nothing.
                Return Me.LayoutControls.Item(f)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Finds a button on the panel whose top edge equals the field control's and whose left edge
    ''' sits exactly 2 pixels past its right edge. For a field at Left 100 with Width 150, only a
    ''' button at Left 252 matches.
    ''' </summary>
    Public Function GetButtonNextToField(ByVal f As Act.Framework.Contacts.ContactFieldDescriptor) As System.Windows.Forms.Button
        Dim ctrl
        Dim oButton As System.Windows.Forms.Button

        Try
            If Me.LayoutControls.ContainsKey(f) Then
                ctrl = Me.LayoutControls.Item(f)
            End If

            ' An unindexed descriptor leaves ctrl as Nothing, and the empty branch lets the method
            ' return Nothing.
            If ctrl Is Nothing Then

            Else
                For j As Integer = 0 To _panel.Controls.Count - 1
                    If TypeOf _panel.Controls(j) Is Button Then
                        ' The match must be exact, so a button offset by even one pixel is missed;
                        ' the first matching button in control order is returned.
                        If _panel.Controls(j).Top = ctrl.Top AndAlso _panel.Controls(j).Left = (ctrl.Left + ctrl.Width) + 2 Then
                            oButton = _panel.Controls(j)
                            Exit For
                        End If
                    End If
                Next j
            End If

        Catch ex As Exception
        End Try

        ' Any exception in the search is swallowed, so the caller gets Nothing, not an error.
        Return oButton

    End Function
End Class
