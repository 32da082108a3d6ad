' Wraps a contact-manager history tab so other code can reach its grid, filter toolbar and toolbar
' buttons directly. The constructor finds the history page by its runtime type name, searches the
' page's child controls for the grid and toolbar, then picks out toolbar items by name. The
' read-only properties hand these back as late-bound objects. The context-menu members work
' through the grid's ContextMenu and therefore need the grid to have been found.
Imports System.Windows.Forms

Public Class clsCpyHistoryTab
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _selectUserButton As Object
    Private _recordHistoryButton As Object
    Private _attachFileButton As Object
    Private _optionsButton As Object
    Private _dateCombo As Object
    Private _attachShortcutButton As Object

    ''' <summary>
    ''' Precondition: the tab must hold a control whose type name is exactly
    ''' Act.UI.Companies.Views.HistoryTabPage, because the page's Controls are read unconditionally
    ''' once the first loop ends.
    ''' </summary>
    Public Sub New(ByVal Tab As TabPage)
        Dim i, j, k, lngCount As Integer
        _Tab = Tab
        For i = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(i).GetType.ToString = "Act.UI.Companies.Views.HistoryTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next
        ' The grid can sit directly on the page or inside a SplitContainer's SplitterPanel. The
        ' filter bar can be a DotNetBar Bar inside a DockSite within a Panel, or a plain ToolStrip
        ' in that Panel.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                ' There is no Exit For here, so if several grids match, the last one visited in
                ' control order is kept.
                _grid = _Page.Controls(i)
            ElseIf TypeOf (_Page.Controls(i)) Is System.Windows.Forms.Panel Then
                For j = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For k = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                ' Only the first Bar in the DockSite is taken. A ToolStrip found
                                ' later in the same Panel still overwrites it.
                                _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                Exit For
                            End If
                        Next
                    ElseIf _Page.Controls(i).controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i).controls(j)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
                For j = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.SplitterPanel" Then
                        For k = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(i).Controls(j).Controls(k)
                            End If
                        Next
                    End If
                Next
            End If
        Next
        ' The filter bar is late-bound here and is assumed to be non-null and to expose Items with
        ' a Name. Each item's name is lowercased, so "OptionsMenu" and "optionsbutton" both end up
        ' in _optionsButton. Any item not matched leaves its field as Nothing.
        lngCount = _filterBar.Items.Count - 1
        For i = 0 To lngCount
            Select Case _filterBar.Items(i).Name.ToLower
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(i)
                Case "inserthistorybutton"
                    _recordHistoryButton = _filterBar.Items(i)
                Case "attachfilebutton"
                    _attachFileButton = _filterBar.Items(i)
                Case "attachshortcutbutton"
                    _attachShortcutButton = _filterBar.Items(i)
                Case "optionsmenu", "optionsbutton"
                    _optionsButton = _filterBar.Items(i)
                Case "datecombobox"
                    _dateCombo = _filterBar.Items(i)
            End Select
        Next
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

    Public ReadOnly Property SelectDateDropdown() As Object
        Get
            Return _dateCombo
        End Get
    End Property

    Public ReadOnly Property SelectUserButton() As Object
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property RecordHistoryButton() As Object
        Get
            Return _recordHistoryButton
        End Get
    End Property

    Public ReadOnly Property AttachFileButton() As Object
        Get
            Return _attachFileButton
        End Get
    End Property

    Public ReadOnly Property AttachShortcutButton() As Object
        Get
            Return _attachShortcutButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' When no grid was found, the Get ends without a Return and so yields Nothing.
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not (_grid Is Nothing) Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else

            End If
        End Get
    End Property

    ''' <summary>
    ''' Hides the matching context-menu item. If GetMenuItem also leaves mn set, mn is hidden too.
    ''' Nothing happens when there is no grid or no match.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim mi As MenuItem
        Dim mn As MenuItem
        If Not (_grid Is Nothing) Then
            mi = GetMenuItem(_grid.ContextMenu, Text, mn)
            If Not mi Is Nothing Then
                mi.Visible = False
                If Not mn Is Nothing Then mn.Visible = False
            End If
        End If
    End Sub

End Class
