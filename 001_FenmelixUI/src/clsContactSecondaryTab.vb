' Wraps a secondary-contacts tab page of the host application. The constructor finds the page's
' grid, filter bar and filter-bar buttons once, by comparing full runtime type names and item
' names, and read-only properties expose them. The grid's context menu is reached through
' GetMenuItem, both to look up an entry by text and to hide one. Fields are typed Object, so
' members such as Items and ContextMenu are resolved by late binding at run time.
Imports System
Imports System.Windows.Forms


Public Class clsContactSecondaryTab

    Private _Tab As TabPage

    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _newContactButton As Object
    Private _promoteButton As Object
    Private _optionsButton As Object

    Public Sub New(ByVal Tab As Windows.Forms.TabPage)
        _Tab = Tab

        ' Find the Contacts ContactsPage
        For i As Integer = 0 To _Tab.Controls.Count - 1
            ' Only the first matching child becomes the page, and the grid and filter-bar searches
            ' below read its Controls.
            If _Tab.Controls(i).GetType.ToString() = "Act.UI.ContactViews.SecondaryContactsGridTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next

        ' Start searching the FlexGrid coontrol
        For i As Int32 = 0 To _Page.Controls.Count - 1
            ' Exit For stops at the first grid, so a DockSite or Panel after it in the Controls
            ' collection is never searched for a filter bar.
            If _Page.Controls(i).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
                Exit For
            ElseIf _Page.Controls(i).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then
                ' Get the FilterBar
                For b As Int32 = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(b).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                        ' There is no Exit For here, so with several Bar children the last one is
                        ' kept, and a ToolStrip in a later Panel overwrites it too.
                        _filterBar = _Page.Controls(i).Controls(b)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType().ToString() = "System.Windows.Forms.Panel" Then
                For b As Int32 = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(b).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                        ' Get the filterbar
                        _filterBar = _Page.Controls(i).controls(b)
                    End If
                Next
            End If
        Next

        If Not _filterBar Is Nothing Then
            ' Find the buttons
            Dim objName As Object
            ' Late binding lets this loop run whether the filter bar is a DotNetBar Bar or a
            ' ToolStrip, since both expose Items whose entries have a Name.
            For i As Int32 = 0 To _filterBar.Items.Count - 1
                ' Lower-casing the name makes the tests below case-insensitive.
                objName = _filterBar.Items(i).Name.ToLower

                If objName = "newcontact" Then
                    _newContactButton = _filterBar.Items(i)
                ElseIf objName = "promote" Then
                    _PromoteButton = _filterBar.Items(i)
                ElseIf objName = "item_354" Then
                    _OptionsButton = _filterBar.Items(i)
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
    Public ReadOnly Property NewContactButton() As Object
        Get
            Return _newContactButton
        End Get
    End Property
    Public ReadOnly Property PromoteButton() As Object
        Get
            Return _promoteButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, instance("text") reads a context-menu item, and it returns Nothing
    ''' when no grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If Not _grid Is Nothing Then
            Dim mi As MenuItem
            ' The found item is hidden, and mi is hidden too if it is not Nothing after this call.
            Dim subItem As MenuItem = GetMenuItem(_grid.ContextMenu, text, mi)
            If Not subItem Is Nothing Then
                subItem.Visible = False
                If Not mi Is Nothing Then
                    mi.visible = False
                End If
            End If
        Else
        End If
    End Sub
End Class
