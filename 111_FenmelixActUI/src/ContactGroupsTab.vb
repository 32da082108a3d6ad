' Wraps a contact-groups tab and finds its grid, filter toolbar and four toolbar items at runtime,
' all in the constructor. Properties return what was found, or Nothing where no match occurred.
' Because the fields are typed Object, calls such as Controls and Items are late-bound and
' resolved only when they run. The menu members work on the grid's ContextMenu, so they act only
' after the constructor has found a grid.
Imports Act.UI.ContactViews
Imports System.Windows.Forms

Public Class ContactGroupsTab

    Private _Page, _grid, _filterBar, _MembershipDropdown, _displayDynamicButton As Object
    Private _addContactButton As Object
    Private _optionsButton As Object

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

    ''' <summary>
    ''' The passed tab must expose a Controls collection; only direct children are searched, one
    ''' level deep.
    ''' </summary>
    Public Sub New(ByVal Tab As Object)
        _Page = Tab

        ' If no GroupsTabPage child is found, _Page stays the passed tab and the searches below
        ' run on the tab itself.
        For i As Integer = 0 To _Page.Controls.Count - 1

            ' Controls are matched by full type name, so this file needs no compile-time reference
            ' to the grid or toolbar libraries.
            If _Page.Controls(i).GetType.ToString = "Act.UI.ContactViews.GroupsTabPage" Then
                _Page = _Page.Controls(i)
                Exit For
            End If
        Next



        ' Later matches overwrite earlier ones, so the last fitting control wins. For example, a
        ' ToolStrip listed after a DockSite replaces the Bar already taken from it.
        For i As Integer = 0 To _Page.Controls.Count - 1

            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf _Page.Controls(i).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                ' Only the DockSite's direct children are checked, and if it holds several Bars
                ' the last one is kept.
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(i).Controls(j)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                _filterBar = _Page.Controls(i)
            End If

        Next

        ' Both toolbar kinds are read through Items, and each wanted item accepts either of two
        ' names.
        If Not _filterBar Is Nothing Then
            For i As Integer = 0 To _filterBar.Items.Count - 1
                ' Names are lower-cased, so matching ignores case. Items not found leave their
                ' property as Nothing.
                Select Case _filterBar.Items(i).Name.ToLower
                    Case "item_336", "toolstripdropdownbutton1"
                        _optionsButton = _filterBar.Items(i)
                    Case "showdynamiccontainer", "showdynamicbutton1"
                        _displayDynamicButton = _filterBar.Items(i)
                    Case "showmembershipcontainer", "showforcombobox1"
                        _MembershipDropdown = _filterBar.Items(i)
                    Case "addbuttoncontainer", "addbutton1"
                        _addContactButton = _filterBar.Items(i)
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' As the default property, an instance can be indexed directly by menu text, as in
    ''' tab("text"). The lookup itself is done by modGeneral.GetMenuItem on the grid's ContextMenu.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get

            ' Without a grid, this returns Nothing.
            If Not _grid Is Nothing Then
                Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        ' Starts as Nothing, so if the lookup leaves it unset, only the found item is hidden.
        Dim parent As MenuItem = Nothing
        If Not _grid Is Nothing Then

            ' When no item matches the text, nothing is hidden.
            Dim menu As MenuItem = GetMenuItem(_grid.ContextMenu, Text, parent)
            If Not menu Is Nothing Then
                menu.Visible = False
                ' Hiding the parent hides its whole submenu, including sibling entries.
                If Not parent Is Nothing Then
                    parent.Visible = False
                End If
            End If

        End If
    End Sub

End Class
