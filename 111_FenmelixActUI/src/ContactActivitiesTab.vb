''' <summary>
''' Wraps a contact view's activities tab so other code can reach its inner page, grid, filter bar
''' and filter controls, all held as late-bound objects. The constructor does all the discovery
''' once, in a fixed order: it finds the page by runtime type name, then the grid and filter bar
''' inside it, then the filter items by name. Anything not found stays Nothing, so every property
''' can return Nothing. Context menu access goes through GetMenuItem on the grid's context menu, and
''' HideMenuItem hides a matched item together with its related item.
''' </summary>
Public Class ContactActivitiesTab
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

    Public Sub New(Tab As TabPage)
        _Tab = Tab
        ' Only the first child whose full type name matches is kept, and every later search looks
        ' inside this page.
        For i As Integer = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(i).GetType().ToString = "Act.UI.ContactViews.ActivityTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next
        ' The grid has no Exit For, so if the page held two grids the last one would be kept.
        For i As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            Else
                ' The filter bar can be either a Bar inside a DockSite or a ToolStrip placed
                ' directly in a panel. A later match overwrites an earlier one.
                If TypeOf _Page.Controls(i) Is Panel Then
                    For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                        If _Page.Controls(i).Controls(j).GetType().ToString = "DevComponents.DotNetBar.DockSite" Then
                            For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                                If _Page.Controls(i).Controls(j).Controls(k).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                                    _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                    ' Exit For leaves only the innermost loop, so the remaining
                                    ' panel children are still scanned.
                                    Exit For
                                End If
                            Next
                        Else
                            If _Page.Controls(i).Controls(j).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
                                _filterBar = _Page.Controls(i).controls(j)
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Items and Name are late bound, so the same loop works for both kinds of bar. Names are
        ' compared in lower case, so "DateComboBox" matches "datecombobox".
        If _filterBar IsNot Nothing Then
            For i As Integer = 0 To _filterBar.Items.Count - 1
                If _filterBar.Items(i).Name.ToLower = "selectuserbutton" Then
                    _selectUserButton = _filterBar.Items(i)
                ElseIf _filterBar.Items(i).Name.ToLower = "optionsmenu" Then
                    _optionsButton = _filterBar.Items(i)
                ElseIf _filterBar.Items(i).Name.ToLower = "datecombobox" Then
                    _dateCombo = _filterBar.Items(i)
                ElseIf _filterBar.Items(i).Name.ToLower = "typesmultiselect" Then
                    _selectTypeDropdown = _filterBar.Items(i)
                ElseIf _filterBar.Items(i).Name.ToLower = "prioritiesmultiselect" Then
                    _selectPrioritiesDropdown = _filterBar.Items(i)
                End If
            Next
        End If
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

    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' If there is no grid, the getter reaches its end without returning a value and yields
            ' Nothing.
            If Not _grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        ' mRelated starts as Nothing. It is hidden only if GetMenuItem fills it in alongside the
        ' matched item.
        Dim mRelated As MenuItem = Nothing
        If Not _grid Is Nothing Then
            Dim mItem As MenuItem = GetMenuItem(_grid.ContextMenu, Text, mRelated)
            ' When no item matches, nothing is changed, so hiding a missing or already hidden item
            ' is harmless.
            If Not mItem Is Nothing Then
                mItem.Visible = False
                If Not mRelated Is Nothing Then
                    mRelated.Visible = False
                End If
            End If
        End If
    End Sub

End Class
