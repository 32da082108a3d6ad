' Wraps a tab page and, in the constructor, finds controls inside it by their runtime type name or
' control name: a contacts page, a flex grid and a toolbar bar in that page, then two items on the
' bar. The read-only properties return whatever was found, untyped and late-bound. The default
' property and HideMenuItem hand the grid's context menu and a caption text to GetMenuItem.
Imports Fenmelix.UI.vbAcceleratorSGrid

Public Class clsCpyContactsTab
    Private _Tab As TabPage
    Private _Page
    Private _grid
    Private _filterBar
    Private _addremovecontactButton
    Private _optionsButton
    Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        Dim cpt As Integer
        Dim cpt2 As Integer
        For cpt = 0 To _Tab.Controls.Count - 1
            ' Matching on the full type name string needs no reference to that type's assembly;
            ' Exit For keeps the first match.
            If _Tab.Controls.Item(cpt).GetType().ToString = "Act.UI.Companies.Views.ContactsTabPage" Then
                _Page = _Tab.Controls.Item(cpt)
                Exit For
            End If
        Next cpt
        For cpt = 0 To _Page.Controls.Count - 1
            ' Without an Exit For, a later grid overwrites an earlier one, so the last grid found
            ' is kept.
            If _Page.Controls(cpt).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(cpt)
            ElseIf _Page.Controls(cpt).Name.ToLower = "bartopdocksite" Then
                ' The bar is searched for only inside the control whose lowercased name is
                ' bartopdocksite.
                For cpt2 = 0 To _Page.Controls(cpt).Controls.Count - 1
                    If _Page.Controls(cpt).Controls(cpt2).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls(cpt).Controls(cpt2)
                        Exit For
                    End If
                Next
            End If
        Next
        Dim ctr
        For cpt = 0 To _filterBar.Items.Count - 1
            ' Lowercasing makes the name match ignore case.
            ctr = _filterBar.Items(cpt).Name.ToLower
            If ctr = "addremovebuttoncontainer" Then
                _addremovecontactButton = _filterBar.Items(cpt)
            ElseIf ctr = "item_336" Then
                _optionsButton = _filterBar.Items(cpt)
            End If
        Next
    End Sub
    Public ReadOnly Property Page()
        Get
            Page = _Page
        End Get
    End Property
    Public ReadOnly Property Grid()
        Get
            Grid = _grid
        End Get
    End Property
    Public ReadOnly Property FilterBar()
        Get
            FilterBar = _filterBar
        End Get
    End Property
    Public ReadOnly Property AddRemoveContactButton()
        Get
            AddRemoveContactButton = _addremovecontactButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton()
        Get
            OptionsButton = _optionsButton
        End Get
    End Property
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                ' When no grid was found, the getter ends without a Return and yields Nothing.
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)

        Dim mi1 As MenuItem, mi2 As MenuItem
        If _grid IsNot Nothing Then
            mi1 = GetMenuItem(_grid.ContextMenu, Text, mi2)
            If mi1 IsNot Nothing Then
                mi1.Visible = False
                ' The second item is hidden only when the first was found and the second is not
                ' Nothing.
                If mi2 IsNot Nothing Then
                    mi2.Visible = False
                End If
            End If
        End If
    End Sub
End Class
