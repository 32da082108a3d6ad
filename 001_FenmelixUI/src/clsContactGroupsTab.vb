' Finds the controls of a contact groups tab by walking a host control's child collections at run
' time and keeping references to them. The constructor first narrows the given tab to its groups
' page, then finds the grid and the filter bar, and finally picks out single toolbar items by
' name. The read-only properties hand these references back. Every field is typed Object, so each
' member access is late bound, and a control that isn't found leaves its field Nothing. The
' context-menu members need the grid to have been found and pass the search to GetMenuItem.
Imports Act.UI

Imports Fenmelix.Modules.Core

Public Class clsContactGroupsTab

    Private _Page As Object

    Private _grid As Object

    Private _filterBar As Object


    Private _MembershipDropdown As Object

    Private _displayDynamicButton As Object
    Private _addContactButton As Object
    Private _optionsButton As Object

    Public Sub New(ByVal Tab As Object)

        _Page = Tab

        ' If no child has the groups page type, _Page stays the tab passed in and the later
        ' searches run on that tab. Types are compared by their full name string, so only that
        ' exact type matches and a subclass does not.
        For i = 0 To _Page.Controls.Count - 1

            If _Page.Controls(i).GetType.ToString = "Act.UI.ContactViews.GroupsTabPage" Then

                _Page = _Page.Controls(i)
                Exit For

            End If

        Next

        For i = 0 To _Page.Controls.Count - 1

            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then

                _grid = _Page.Controls(i)

            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then

                ' If there are several Bar children, or a ToolStrip comes later in the control
                ' order, the last match overwrites _filterBar.
                For x = 0 To _Page.Controls(i).Controls.Count - 1

                    If _Page.Controls(i).Controls(x).GetType.ToString = "DevComponents.DotNetBar.Bar" Then

                        _filterBar = _Page.Controls(i).Controls(x)

                    End If

                Next

            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.ToolStrip" Then

                _filterBar = _Page.Controls(i)

            End If

        Next

        If _filterBar IsNot Nothing Then

            Dim coName As Object

            For i = 0 To _filterBar.Items.Count - 1

                ' Item names are lowercased before comparison, so each slot below matches either
                ' of its two names whatever their case.
                coName = _filterBar.Items(i).Name.ToLower


                If coName = "item_336" OrElse coName = "toolstripdropdownbutton1" Then

                    _optionsButton = _filterBar.Items(i)

                ElseIf coName = "showdynamiccontainer" OrElse coName = "showdynamicbutton1" Then

                    _displayDynamicButton = _filterBar.Items(i)

                ElseIf coName = "showmembershipcontainer" OrElse coName = "showforcombobox1" Then

                    _MembershipDropdown = _filterBar.Items(i)

                ElseIf coName = "addbuttoncontainer" OrElse coName = "addbutton1" Then

                    _addContactButton = _filterBar.Items(i)

                End If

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


    Public ReadOnly Property MembershipDropdown() As Object
        Get
            Return _MembershipDropdown
        End Get
    End Property

    Public ReadOnly Property DisplayDynamicButton() As Object
        Get
            Return _displayDynamicButton
        End Get
    End Property

    Public ReadOnly Property AddContactButton() As Object
        Get
            Return _addContactButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property


    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get

            ' When no grid was found, the getter falls through and returns Nothing.
            If _grid Is Nothing = False Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else

            End If

        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)

        Dim parentItem As MenuItem = Nothing

        If _grid Is Nothing = False Then

            ' parentItem starts as Nothing. If GetMenuItem sets it, the parent is hidden together
            ' with the item.
            Dim p As MenuItem = GetMenuItem(_grid.ContextMenu, Text, parentItem)

            If p Is Nothing = False Then
                p.Visible = False
                If parentItem Is Nothing = False Then parentItem.Visible = False

            End If

        End If


    End Sub

End Class
