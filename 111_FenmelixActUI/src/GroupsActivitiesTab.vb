' Wraps an activities tab by walking its control tree once, in New. It finds the page control, its
' grid and a filter bar by their runtime type names, then picks filter items by their lowercased
' names. The found controls are kept in late-bound Object fields and handed out through read-only
' properties. The context-menu members search the grid's ContextMenu through
' modGeneral.GetMenuItem on every call.
Imports System
Imports System.Windows.Forms

Public Class GroupsActivitiesTab
    Private _Tab As TabPage
    Private _Page, _grid As Object

    Private _filterBar As Object
    Private _selectTypeDropdown, _selectPrioritiesDropdown, _selectUserButton As Object
    Private _insertHistoryButton, _attachFileButton, _optionsButton, _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)
        Me._Tab = Tab

        Dim i, ii, j As Integer
        ' The first child whose type name matches becomes _Page. New needs such a child to exist,
        ' because the next loop reads _Page.Controls.
        For i = 0 To Me._Tab.Controls.Count - 1
            If Me._Tab.Controls(i).GetType().ToString() = "Act.UI.Groups.Views.ActivitiesTabPage" Then
                Me._Page = Me._Tab.Controls(i)
                Exit For
            End If
        Next
        ' This loop never exits early, so a later grid replaces an earlier one. Panels are
        ' searched one level deep for either a DockSite holding a Bar or a ToolStrip, and
        ' whichever is met last becomes _filterBar.
        For i = 0 To Me._Page.Controls.Count - 1
            If Me._Page.Controls(i).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                Me._grid = Me._Page.Controls(i)
            ElseIf TypeOf Me._Page.Controls(i) Is System.Windows.Forms.Panel Then
                For ii = 0 To Me._Page.Controls(i).Controls.Count - 1
                    If Me._Page.Controls(i).Controls(ii).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then
                        ' This Exit For leaves only the loop over the DockSite's children, so the
                        ' panel scan goes on.
                        For j = 0 To Me._Page.Controls(i).Controls(ii).Controls.Count - 1
                            If Me._Page.Controls(i).Controls(ii).Controls(j).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                                Me._filterBar = Me._Page.Controls(i).Controls(ii).Controls(j)
                                Exit For
                            End If
                        Next
                    Else
                        If Me._Page.Controls(i).Controls(ii).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                            Me._filterBar = Me._Page.Controls(i).controls(ii)
                        End If
                    End If
                Next
            End If
        Next

        ' Items and Name are late-bound, so this works for both a Bar and a ToolStrip that expose
        ' them. _filterBar must have been found by the scan above.
        For i = 0 To Me._filterBar.Items.Count - 1
            Select Case Me._filterBar.Items(i).Name.ToLower
                Case "selectuserbutton"
                    Me._selectUserButton = Me._filterBar.Items(i)
                Case "optionsmenu", "optionsdropdownbutton"
                    Me._optionsButton = Me._filterBar.Items(i)
                Case "datecombobox"
                    Me._dateCombo = Me._filterBar.Items(i)
                Case "typesmultiselect"
                    Me._selectTypeDropdown = Me._filterBar.Items(i)
                Case "prioritiesmultiselect"
                    Me._selectPrioritiesDropdown = Me._filterBar.Items(i)
                ' Generic checked combos are told apart by order. The first one fills the type
                ' slot unless a typesmultiselect item already did, and any further ones overwrite
                ' the priorities slot.
                Case "toolstripcheckedcombobox"
                    If Me._selectTypeDropdown Is Nothing Then
                        Me._selectTypeDropdown = Me._filterBar.Items(i)
                    Else
                        Me._selectPrioritiesDropdown = Me._filterBar.Items(i)
                    End If
            End Select
        Next
    End Sub

    Public ReadOnly Property Page() As Object
        Get
            Return Me._Page
        End Get
    End Property

    Public ReadOnly Property Grid() As Object
        Get
            Return Me._grid
        End Get
    End Property
    Public ReadOnly Property FilterBar() As Object
        Get
            Return Me._filterBar
        End Get
    End Property
    Public ReadOnly Property SelectDateDropdown() As Object
        Get
            Return Me._dateCombo
        End Get
    End Property
    Public ReadOnly Property SelectUserButton() As Object
        Get
            Return Me._selectUserButton
        End Get
    End Property
    Public ReadOnly Property SelectPriorityDropdown() As Object
        Get
            Return Me._selectPrioritiesDropdown
        End Get
    End Property
    Public ReadOnly Property SelectTypeDropdown() As Object
        Get
            Return Me._selectTypeDropdown
        End Get
    End Property
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return Me._optionsButton
        End Get
    End Property

    ''' <summary>
    ''' When no grid was found, the getter falls through and returns Nothing.
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Me._grid IsNot Nothing Then
                Return modGeneral.GetMenuItem(Me._grid.ContextMenu, text)
            End If
        End Get
    End Property
    ''' <summary>
    ''' When GetMenuItem hands back a parent through ParentMenu, that parent is hidden too. This
    ''' takes the whole submenu entry, with any sibling items, out of view.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        If Me._grid IsNot Nothing Then
            Dim ParentMenu As MenuItem = Nothing
            Dim item As MenuItem = modGeneral.GetMenuItem(Me._grid.ContextMenu, Text, ParentMenu)
            If item IsNot Nothing Then
                item.Visible = False
                If ParentMenu IsNot Nothing Then
                    ParentMenu.Visible = False
                End If
            End If
        End If
    End Sub

End Class
