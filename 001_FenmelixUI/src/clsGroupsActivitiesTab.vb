''' <summary>
''' Wraps a tab page and finds the controls inside it by comparing runtime type names and item
''' names, so the code needs no compile-time reference to those control types. The constructor does
''' all of the lookup once. It finds the activities page, then the grid and the filter bar beneath
''' it, then the buttons and dropdowns on that bar. The read-only Object properties return what was
''' cached, and Nothing for anything that was not found. Context-menu access and hiding both go
''' through GetMenuItem on the grid's ContextMenu.
''' </summary>
Public Class clsGroupsActivitiesTab
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _selectTypeDropdown As Object
    Private _selectPrioritiesDropdown As Object
    Private _selectUserButton As Object
    Private _insertHistoryButton As Object
    Private _attachFileButton As Object
    Private _optionsButton As Object
    Private _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)

        _Tab = Tab

        ' One counter for each nesting level the constructor walks: page children, panel children
        ' and dock-site children.
        Dim Count, Count2, Count3 As Integer

        For Count = 0 To _Tab.Controls.Count - 1
            ' GetType.ToString gives the full type name, so a plain string comparison identifies
            ' the page. The first match wins because of Exit For.
            If _Tab.Controls.Item(Count).GetType.ToString = "Act.UI.Groups.Views.ActivitiesTabPage" Then
                _Page = _Tab.Controls.Item(Count)
                Exit For
            End If
        Next

        ' There is no Exit For here, so if several grids are direct children, the last one is
        ' kept. Panels are searched two levels deeper for the filter bar.
        For Count = 0 To _Page.Controls.Count - 1
            If _Page.Controls(Count).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(Count)
            ElseIf TypeOf _Page.Controls(Count) Is System.Windows.Forms.Panel Then
                For Count2 = 0 To _Page.Controls(Count).Controls.Count - 1
                    If _Page.Controls(Count).Controls(Count2).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        ' Inside a dock site, the first Bar child becomes the filter bar. Exit For
                        ' leaves only this inner loop, so a later dock site or tool strip can
                        ' still overwrite it.
                        For Count3 = 0 To _Page.Controls(Count).Controls(Count2).Controls.Count - 1
                            Select Case _Page.Controls(Count).Controls(Count2).Controls(Count3).GetType.ToString
                                Case "DevComponents.DotNetBar.Bar"
                                    _filterBar = _Page.Controls(Count).Controls(Count2).Controls(Count3)
                                    Exit For
                            End Select
                        Next
                    ElseIf _Page.Controls(Count).Controls(Count2).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(Count).controls(Count2)
                    End If
                Next
            End If
        Next


        ' Items are matched on their lowercased Name, so casing differences map to the same field.
        ' Both option names fill _optionsButton.
        For Count = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items(Count).Name.ToLower
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(Count)
                Case "optionsmenu", "optionsdropdownbutton"
                    _optionsButton = _filterBar.Items(Count)
                Case "datecombobox"
                    _dateCombo = _filterBar.Items(Count)
                Case "typesmultiselect"
                    _selectTypeDropdown = _filterBar.Items(Count)
                Case "prioritiesmultiselect"
                    _selectPrioritiesDropdown = _filterBar.Items(Count)
                ' Checked combo boxes without a specific name are assigned in order. For example,
                ' two of them in a row give type first, then priority. A later item named
                ' typesmultiselect or prioritiesmultiselect still overwrites its field.
                Case "toolstripcheckedcombobox"
                    If _selectTypeDropdown Is Nothing Then
                        _selectTypeDropdown = _filterBar.Items(Count)
                    Else
                        _selectPrioritiesDropdown = _filterBar.Items(Count)
                    End If
            End Select
        Next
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

    Public ReadOnly Property SelectDateDropdown() As Object
        Get
            SelectDateDropdown = _dateCombo
        End Get
    End Property

    Public ReadOnly Property SelectUserButton() As Object
        Get
            SelectUserButton = _selectUserButton
        End Get
    End Property

    Public ReadOnly Property SelectPriorityDropdown() As Object
        Get
            SelectPriorityDropdown = _selectPrioritiesDropdown
        End Get
    End Property

    Public ReadOnly Property SelectTypeDropdown() As Object
        Get
            SelectTypeDropdown = _selectTypeDropdown
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            OptionsButton = _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, instance("text") looks up a grid context-menu item by its text.
    ''' With no grid, the result is never assigned, so it returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If Not _grid Is Nothing Then
                ContextMenuItem = GetMenuItem(_grid.ContextMenu, text)
            Else

            End If

        End Get
    End Property

    ''' <summary>
    ''' Hides the matched item. If the lookup leaves parent set, it also hides that parent entry,
    ''' which takes the whole containing submenu out of view.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim m As MenuItem
        Dim parent As MenuItem
        If Not _grid Is Nothing Then
            m = GetMenuItem(_grid.ContextMenu, Text, parent)
            If Not m Is Nothing Then
                m.Visible = False
                If Not parent Is Nothing Then
                    parent.Visible = False
                End If
            End If
        End If
    End Sub

End Class
