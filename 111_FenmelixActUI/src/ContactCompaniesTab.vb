' Wraps a host application's companies tab and finds its grid, its filter bar and four filter-bar
' items by runtime type name and item name. All lookups happen once in the constructor, and the
' read-only properties then return what was found, or Nothing. The fields are typed Object, so
' members such as Controls, Items and ContextMenu are resolved late, at run time. Context-menu
' access goes through the grid's ContextMenu and GetMenuItem.
Imports System.Windows.Forms

Public Class ContactCompaniesTab
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _MembershipDropdown As Object
    Private _displayDynamicButton As Object
    Private _addContactButton As Object
    Private _optionsButton As Object

    ''' <summary>
    ''' If no direct child of Tab has the companies page type, _Page keeps the passed Tab, and the
    ''' grid and bar searches run on Tab itself.
    ''' </summary>
    Public Sub New(ByVal Tab)
        _Page = Tab

        'set page object
        For a As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(a).GetType.ToString = "Act.UI.ContactViews.CompaniesTabPage" Then
                _Page = _Page.Controls(a)
                Exit For
            End If
        Next

        'set grid object
        For a As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(a).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(a)
            ElseIf _Page.Controls(a).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                For b As Integer = 0 To _Page.Controls(a).Controls.Count - 1
                    If _Page.Controls(a).Controls(b).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(a).Controls(b)
                    End If
                Next
            ElseIf _Page.Controls(a).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                _filterBar = _Page.Controls(a)
            End If
        Next

        'set buttons
        If _filterBar IsNot Nothing Then
            For a As Integer = 0 To _filterBar.Items.Count - 1
                ' Names are lowercased before matching, and each slot accepts two alternative
                ' names. Either toolbar layout fills the same property, and unmatched items are
                ' ignored.
                Select Case _filterBar.Items(a).Name.ToLower
                    Case "item_336", "optionsdropdownbutton1"
                        _optionsButton = _filterBar.Items(a)
                    Case "showdynamiccontainer", "showdynamicbutton1"
                        _displayDynamicButton = _filterBar.Items(a)
                    Case "showmembershipcontainer", "showforcombobox1"
                        _MembershipDropdown = _filterBar.Items(a)
                    Case "addbuttoncontainer", "addbutton1"
                        _addContactButton = _filterBar.Items(a)
                End Select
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

    ''' <summary>
    ''' As the default property, tab("Delete") looks up an item in the grid's context menu. It
    ''' returns Nothing when no grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Hides the matching item, and also its parent when GetMenuItem supplies one. It does nothing
    ''' when the grid or the item is not found.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim mi As MenuItem
        Dim parent As MenuItem

        If _grid IsNot Nothing Then
            mi = GetMenuItem(_grid.ContextMenu, Text, parent)

            If mi IsNot Nothing Then
                mi.Visible = False
                If parent IsNot Nothing Then parent.Visible = False
            End If
        End If
    End Sub
End Class
