' Wraps a host contact tab page and locates its activity controls by walking the control tree and
' comparing full runtime type names. The constructor does all discovery once: it finds the
' activity page, then its grid and filter bar, then the named filter-bar items. The properties
' expose whatever was found, and the menu helpers work on the grid's context menu. Every reference
' is late-bound Object, so a missing control simply stays Nothing.
Imports System.Windows.Forms

Public Class clsContactActivitiesTab
    Private _Tab As TabPage
    Private _Page
    Private _grid
    Private _filterBar
    Private _selectTypeDropdown
    Private _selectPrioritiesDropdown
    Private _selectUserButton
    Private _insertHistoryButton
    Private _attachFileButton
    Private _optionsButton
    Private _dateCombo

    ''' <summary>
    ''' If no child of the tab has the expected page type, the constructor returns early and every
    ''' field stays Nothing.
    ''' </summary>
    Public Sub New(ByVal Tab As TabPage)
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim it
        _Tab = Tab
        For a = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls.Item(a).GetType.ToString = "Act.UI.ContactViews.ActivityTabPage" Then
                _Page = _Tab.Controls.Item(a)
                Exit For
            End If
        Next
        If _Page Is Nothing Then Exit Sub
        With _Page
            For a = 0 To .Controls.Count - 1
                ' Matching is on exact full type names, so the search depends on the host's
                ' control types and nesting. If several grids exist, the last one scanned wins.
                If .Controls(a).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                    _grid = .Controls(a)
                ElseIf TypeOf .Controls(a) Is Panel Then
                    ' The filter bar sits one or two levels inside a Panel. Inside a dock site,
                    ' the search stops at the first Bar. The outer loop keeps scanning, though, so
                    ' a later dock site or ToolStrip replaces an earlier match.
                    For b = 0 To .Controls(a).Controls.Count - 1
                        If .Controls(a).Controls(b).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                            For c = 0 To .Controls(a).Controls(b).Controls.Count - 1
                                If .Controls(a).Controls(b).Controls(c).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                    _filterBar = .Controls(a).Controls(b).Controls(c)
                                    Exit For
                                End If
                            Next
                        ElseIf .Controls(a).Controls(b).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = .Controls(a).controls(b)
                        End If
                    Next
                End If
            Next
        End With
        If Not _filterBar Is Nothing Then
            With _filterBar
                ' Items are matched by name after lower-casing, so the names are compared
                ' case-insensitively. Items with other names are ignored, and their fields stay
                ' Nothing.
                For a = 0 To .Items.Count - 1
                    it = .Items(a).Name.ToLower
                    If it = "selectuserbutton" Then
                        _selectUserButton = .Items(a)
                    ElseIf it = "optionsmenu" Then
                        _optionsButton = .Items(a)
                    ElseIf it = "datecombobox" Then
                        _dateCombo = .Items(a)
                    ElseIf it = "typesmultiselect" Then
                        _selectTypeDropdown = .Items(a)
                    ElseIf it = "prioritiesmultiselect" Then
                        _selectPrioritiesDropdown = .Items(a)
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' This is the default property, so `tab("text")` looks up a grid context-menu item by its
    ''' text. Without a grid, the getter falls through and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else
            End If
        End Get
    End Property

    ''' <summary>
    ''' The lookup returns a root entry and may also set a second item. The root is hidden first,
    ''' and the second item only if the lookup set it. With no grid or no match, nothing changes.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim root As MenuItem
        Dim item As MenuItem
        If Not _grid Is Nothing Then
            root = GetMenuItem(_grid.ContextMenu, Text, item)
            If Not root Is Nothing Then
                root.Visible = False
                If Not item Is Nothing Then
                    item.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each property below returns what the constructor found, or Nothing if the search failed.
    ''' </summary>
    Public ReadOnly Property Page()
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid()
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar()
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property SelectDateDropdown()
        Get
            Return _dateCombo
        End Get
    End Property

    Public ReadOnly Property SelectUserButton()
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property SelectPriorityDropdown()
        Get
            Return _selectPrioritiesDropdown
        End Get
    End Property

    Public ReadOnly Property SelectTypeDropdown()
        Get
            Return _selectTypeDropdown
        End Get
    End Property

    Public ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property

End Class
