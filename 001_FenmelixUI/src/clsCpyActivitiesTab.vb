' Finds the grid, the filter toolbar and the filter controls inside a company Activities tab,
' matching on runtime type names and item names, and exposes them as read-only properties. The
' constructor does all of the finding once. It first locates the activities page in the tab, then
' the grid and the filter bar under the page's panels, and then sorts the bar's items into the
' button and dropdown fields. The default property and HideMenuItem both work on the grid's
' context menu through GetMenuItem.
Imports Act.Companies.UI
Imports Act.Companies.UI.Views
Imports Act.UI
Imports Fenmelix

Public Class clsCpyActivitiesTab
    Private _Tab As TabPage
    ''' <summary>
    ''' Fields declared without As are Object, so every member access on them is late-bound and
    ''' resolved at run time. Each field stays Nothing if the search finds no match for it.
    ''' </summary>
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

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        ' Types are compared by their name strings. Only the first matching page is kept, and if
        ' there is none, _Page stays Nothing and the next loop fails when it reads Controls.
        For a = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(a).GetType.ToString = "Act.UI.Companies.Views.ActivitiesTabPage" Then
                _Page = _Tab.Controls(a)
                Exit For
            End If
        Next

        ' There is no Exit For here, so a later grid replaces an earlier one. Likewise, a later
        ' dock-site Bar or ToolStrip found in any panel replaces a filter bar found before it.
        For a = 0 To _Page.Controls.Count - 1
            If _Page.Controls(a).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(a)
            ElseIf TypeOf _Page.Controls(a) Is Panel Then
                For b = 0 To _Page.Controls(a).Controls.Count - 1
                    If _Page.Controls(a).Controls(b).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        ' Only the first Bar inside a DockSite is taken.
                        For c = 0 To _Page.Controls(a).Controls(b).Controls.Count - 1
                            If _Page.Controls(a).Controls(b).Controls(c).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(a).Controls(b).Controls(c)
                                Exit For
                            End If
                        Next
                    Else
                        If _Page.Controls(a).Controls(b).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(a).Controls(b)
                        End If
                    End If
                Next
            End If
        Next

        'pobieramy przycisk select user button
        For a = 0 To _filterBar.Items.Count - 1
            ' Names are lowercased, so matching ignores case. Two naming schemes are covered: for
            ' example, an item named either optionsmenu or optionsdropdownbutton fills
            ' _optionsButton.
            Select Case _filterBar.Items(a).Name.ToLower
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(a)
                Case "optionsmenu", "optionsdropdownbutton"
                    _optionsButton = _filterBar.Items(a)
                Case "datecombobox"
                    _dateCombo = _filterBar.Items(a)
                Case "typesmultiselect"
                    _selectTypeDropdown = _filterBar.Items(a)
                Case "prioritiesmultiselect"
                    _selectPrioritiesDropdown = _filterBar.Items(a)

                ' Checked combo boxes with this generic name are assigned in order: the first
                ' fills the type dropdown, the second the priorities one, and a third would
                ' overwrite priorities. A typesmultiselect item that comes later still replaces
                ' the first.
                Case "toolstripcheckedcombobox"
                    If _selectTypeDropdown Is Nothing Then
                        _selectTypeDropdown = _filterBar.Items(a)
                    Else
                        _selectPrioritiesDropdown = _filterBar.Items(a)
                    End If
            End Select
        Next
    End Sub
#Region " Properties "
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
    Public ReadOnly Property SelectDateDropdown
        Get
            Return _dateCombo
        End Get
    End Property
    Public ReadOnly Property SelectUserButton
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property SelectPriorityDropdown
        Get
            Return _selectPrioritiesDropdown
        End Get
    End Property

    Public ReadOnly Property SelectTypeDropdown
        Get
            Return _selectTypeDropdown
        End Get
    End Property


    Public ReadOnly Property OptionsButton
        Get
            Return _optionsButton
        End Get
    End Property
#End Region
    ''' <summary>
    ''' As the default property, an instance can be indexed directly by menu text. It yields Nothing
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
            Dim MenuItem As MenuItem
            Dim MenuItemSeparator As MenuItem
            ' The separator variable is passed along with the text. If it is set after the call,
            ' it is hidden together with the item, so the menu does not show a separator with
            ' nothing next to it.
            MenuItem = GetMenuItem(_grid.ContextMenu, Text, MenuItemSeparator)
            If Not MenuItem Is Nothing Then
                MenuItem.Visible = False
                If Not MenuItemSeparator Is Nothing Then MenuItemSeparator.Visible = False
            End If
        End If

    End Sub
End Class
