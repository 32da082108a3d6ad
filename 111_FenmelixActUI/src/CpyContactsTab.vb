' Wraps a company view's contacts tab and finds its child controls by runtime type name or by
' control name, so callers can reach them. The constructor walks the controls in order: the tab
' gives the contacts page, the page gives the grid and the filter toolbar, and the toolbar gives
' two items. The read-only properties return what was found. The context-menu members search the
' grid's context menu by text. The fields are typed Object, so member calls on them are resolved
' at run time.
Imports Act.Companies
Imports Act.Contacts
Imports Act.Core
Imports Act.Core.Collections
Imports Act.UI
Imports Act.UI.Core.GridColumns
Imports Act.UI.Helpers.ContactLabels
Imports System.Windows.Forms

Public Class CpyContactsTab

    Dim _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _addremovecontactButton As Object
    Private _optionsButton As Object
    Sub New(Tab As TabPage)
        _Tab = Tab
        For i = 0 To _Tab.Controls.Count - 1
            ' The first control whose full type name matches is taken. If none matches, _Page
            ' stays Nothing.
            If _Tab.Controls.Item(i).GetType.ToString = "Act.UI.Companies.Views.ContactsTabPage" Then
                _Page = _Tab.Controls.Item(i)
                Exit For
            End If
        Next

        ' This loop and the one after it rely on a page and a toolbar having been found earlier.
        For i = 0 To _Page.Controls.Count - 1
            Dim f = _Page.Controls(i)
            ' No Exit For here, so a later grid would replace an earlier one. Continue For skips
            ' the name check for the grid.
            If f.GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
                Continue For
            End If

            Select Case _Page.Controls(i).Name.ToLower
                Case "bartopdocksite"
                    With _Page.Controls(i)
                        For b = 0 To .Controls.Count - 1
                            With _Page.Controls(i).Controls(b)
                                ' Only the first Bar in the top dock site is kept. Exit For leaves
                                ' only the inner loop.
                                If .GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                    _filterBar = _Page.Controls(i).Controls(b)
                                    Exit For
                                End If
                            End With
                        Next
                    End With
            End Select
        Next

        For b = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items(b).Name.ToLower
                Case "addremovebuttoncontainer"
                    _addremovecontactButton = _filterBar.Items(b)
                Case "item_336"
                    _optionsButton = _filterBar.Items(b)
            End Select
        Next

    End Sub

    Public ReadOnly Property Page As Object
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid As Object
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar As Object
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property AddRemoveContactButton As Object
        Get
            Return _addremovecontactButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton As Object
        Get
            Return _optionsButton
        End Get
    End Property

    Default Public ReadOnly Property ContextMenuItem(text As String) As MenuItem
        Get
            ' With no grid, the getter returns Nothing.
            If _grid IsNot Nothing Then
                Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(Text As String)
        Dim contextmenu As MenuItem, parentmenu As MenuItem = Nothing
        If _grid IsNot Nothing Then
            contextmenu = GetMenuItem(_grid.ContextMenu, Text, parentmenu)
            If contextmenu IsNot Nothing Then
                contextmenu.Visible = False
                ' parentmenu starts as Nothing, so it is hidden only if the lookup sets it.
                If parentmenu IsNot Nothing Then parentmenu.Visible = False

            End If
        End If
    End Sub

End Class
