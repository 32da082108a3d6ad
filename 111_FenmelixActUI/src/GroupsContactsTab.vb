' Wraps a host TabPage by finding, through runtime type names, the contacts page inside it, that
' page's grid and the first bar in its top dock site, and then two bar items by name. The
' constructor does every lookup once; the properties only return what it stored, and the menu
' members work on the stored grid's context menu through GetMenuItem.
Imports System.Windows.Forms

Public Class GroupsContactsTab

    Private _Tab As TabPage
    ''' <summary>
    ''' These fields are untyped, so member calls on them are resolved at run time.
    ''' </summary>
    Private _Page
    Private _grid
    Private _filterBar
    Private _addremovecontactButton
    Private _optionsButton

    Public Sub New(Tab As TabPage)

        _Tab = Tab

        'Search for the ContactsTabPage
        Dim I As Integer

        ' Tab must hold a ContactsTabPage, because the next loop reads _Page.Controls and fails
        ' when none was found.
        For I = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(I).GetType().ToString = "Act.UI.Groups.Views.ContactsTabPage" Then
                _Page = _Tab.Controls(I)
                Exit For
            End If
        Next I

        'Search for the MainGroup grid
        For I = 0 To _Page.Controls.Count - 1

            ' This loop has no Exit For, so if the page holds several grids, the last one found is
            ' kept.
            If _Page.Controls(I).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(I)
            Else
                If _Page.Controls(I).Name.ToLower = "bartopdocksite" Then
                    Dim J As Integer
                    For J = 0 To _Page.Controls(I).Controls.Count - 1
                        If _Page.Controls(I).Controls(J).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                            _filterBar = _Page.Controls(I).Controls(J)
                            Exit For
                        End If
                    Next J
                End If
            End If
        Next I

        ' Item names are compared in lower case, so their casing does not affect the match.
        For I = 0 To _filterBar.Items.Count - 1

            Select Case _filterBar.Items(I).Name.ToLower
                Case "addremovebuttoncontainer"
                    _addremovecontactButton = _filterBar.Items(I)
                Case "item_336"
                    _optionsButton = _filterBar.Items(I)
            End Select

        Next I

    End Sub

    Public ReadOnly Property Page
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property AddRemoveContactButton
        Get
            Return _addremovecontactButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property

    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' When there is no grid, the getter ends without a Return and yields Nothing.
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim foundItem As MenuItem, separator As MenuItem
        If _grid IsNot Nothing Then
            foundItem = GetMenuItem(_grid.ContextMenu, Text, separator)
            If foundItem IsNot Nothing Then
                foundItem.Visible = False
                ' The separator is hidden only when a matching item was also found.
                If separator IsNot Nothing Then separator.Visible = False
            End If
        End If
    End Sub

End Class
