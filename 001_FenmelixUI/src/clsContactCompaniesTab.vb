' Wraps a tab control through late binding, finding the child controls it needs by runtime type
' name or item name rather than by compile-time type. The constructor walks down from the tab to
' the companies page, then to the grid and a filter bar, then to named items on that bar. The
' read-only properties return what was found, and anything not found stays Nothing. Context-menu
' lookups go through modGeneral.GetMenuItem on the grid's ContextMenu.
Imports System.Windows.Forms

Public Class clsContactCompaniesTab
    ''' <summary>
    ''' Starts as the tab passed in and is replaced by the inner companies page when one is found.
    ''' </summary>
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _MembershipDropdown As Object
    Private _displayDynamicButton As Object
    Private _addContactButton As Object
    Private _optionsButton As Object

    Public Sub New(ByVal Tab As Object)
        _Page = Tab
        Dim i As Integer, j As Integer
        For i = 0 To _Page.Controls.Count - 1
            ' If no child matches, _Page stays the original tab and the searches below run on its
            ' children instead.
            If _Page.Controls.Item(i).GetType().ToString = "Act.UI.ContactViews.CompaniesTabPage" Then
                _Page = _Page.Controls.Item(i)
                Exit For
            End If
        Next i
        ' Later matches overwrite earlier ones, so if both a dock-site bar and a ToolStrip exist,
        ' the one later in Controls becomes _filterBar.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls.Item(i).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls.Item(i)
            ElseIf _Page.Controls.Item(i).GetType().ToString = "DevComponents.DotNetBar.DockSite" Then
                For j = 0 To _Page.Controls.Item(i).Controls.Count - 1
                    If _Page.Controls.Item(i).Controls.Item(j).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                        _filterBar = _Page.Controls.Item(i).Controls.Item(j)
                    End If
                Next j
            ElseIf _Page.Controls.Item(i).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
                _filterBar = _Page.Controls.Item(i)
            End If
        Next i
        If _filterBar IsNot Nothing Then
            For i = 0 To _filterBar.Items.Count - 1
                ' Lowercasing makes the match case-insensitive, and each field accepts either of
                ' two item names, so both bar layouts fill the same fields.
                Select Case _filterBar.Items.Item(i).Name.ToLower
                    Case "item_336", "optionsdropdownbutton1"
                        _optionsButton = _filterBar.Items.Item(i)
                    Case "showdynamiccontainer", "showdynamicbutton1"
                        _displayDynamicButton = _filterBar.Items.Item(i)
                    Case "showmembershipcontainer", "showforcombobox1"
                        _MembershipDropdown = _filterBar.Items.Item(i)
                    Case "addbuttoncontainer", "addbutton1"
                        _addContactButton = _filterBar.Items.Item(i)
                End Select
            Next i
        End If

    End Sub

    Public ReadOnly Property Page() As Object
        Get
            Page = _Page
        End Get
    End Property

    Public ReadOnly Property Grid() As Object
        Get
            Grid = _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar() As Object
        Get
            FilterBar = _filterBar
        End Get
    End Property

    Public ReadOnly Property MembershipDropdown() As Object
        Get
            MembershipDropdown = _MembershipDropdown
        End Get
    End Property

    Public ReadOnly Property DisplayDynamicButton() As Object
        Get
            DisplayDynamicButton = _displayDynamicButton
        End Get
    End Property

    Public ReadOnly Property AddContactButton() As Object
        Get
            AddContactButton = _addContactButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            OptionsButton = _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, instance("text") calls this; it returns Nothing when no grid was
    ''' found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid IsNot Nothing Then
                ContextMenuItem = modGeneral.GetMenuItem(_grid.ContextMenu, text)
                Exit Property
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim MenuItem0 As MenuItem
            Dim MenuItem1 As MenuItem

            ' MenuItem1 starts as Nothing; it is hidden along with the match only if it is
            ' non-Nothing after this call.
            MenuItem0 = modGeneral.GetMenuItem(_grid.ContextMenu, Text, MenuItem1)
            If MenuItem0 IsNot Nothing Then
                MenuItem0.Visible = False
                If MenuItem1 IsNot Nothing Then
                    MenuItem1.Visible = False
                End If
            End If
        End If

    End Sub
End Class
