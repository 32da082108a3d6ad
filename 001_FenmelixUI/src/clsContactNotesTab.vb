' Wraps a notes tab page so callers can reach its inner grid, filter bar and toolbar buttons
' without knowing how the controls are nested. The constructor walks the control tree once,
' matching controls by their runtime type name. It caches each control it finds in a field, and
' the read-only properties return those fields. Every field is typed Object, so calls such as
' .Controls and .Items bind late at run time. Context menu lookups go through the grid's
' ContextMenu using GetMenuItem.
Imports System.Windows.Forms

Public Class clsContactNotesTab
    Private _Tab As TabPage
    Private _Page As Object, _grid As Object, _filterBar As Object
    Private _selectUserButton As Object, _insertNoteButton As Object, _optionsButton As Object, _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)
        Dim x As Integer
        Dim y As Integer, z As Integer
        _Tab = Tab
        ' Only direct children of the tab are searched, and the first control whose type name
        ' matches becomes the page.
        For x = 0 To Tab.Controls.Count - 1
            If Tab.Controls.Item(x).GetType.ToString = "Act.UI.ContactViews.NotesTabPage" Then
                _Page = Tab.Controls.Item(x)
                Exit For
            Else
            End If
        Next
        ' This loop reads _Page with no check, so the tab must hold a notes page as a direct
        ' child. The grid can sit directly on the page or inside a SplitterPanel of a
        ' SplitContainer, and if several match, the last one found is kept.
        For x = 0 To _Page.Controls.Count - 1
            If _Page.Controls(x).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(x)
            ElseIf TypeOf _Page.Controls(x) Is Panel Then
                For y = 0 To _Page.Controls(x).Controls.Count - 1
                    ' The bar can be a Bar inside a DockSite within a Panel, or a ToolStrip placed
                    ' directly in the Panel. The inner Exit For leaves only the z loop, so a later
                    ' ToolStrip can still replace the Bar.
                    If _Page.Controls(x).Controls(y).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For z = 0 To _Page.Controls(x).Controls(y).Controls.Count - 1
                            If _Page.Controls(x).Controls(y).Controls(z).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(x).Controls(y).Controls(z)
                                Exit For
                            End If
                        Next
                    ElseIf _Page.Controls(x).Controls(y).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(x).Controls(y)
                    End If
                Next
            ElseIf _Page.Controls(x).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
                For y = 0 To _Page.Controls(x).Controls.Count - 1
                    If _Page.Controls(x).Controls(y).GetType.ToString = "System.Windows.Forms.SplitterPanel" Then
                        For z = 0 To _Page.Controls(x).Controls(y).Controls.Count - 1
                            If _Page.Controls(x).Controls(y).Controls(z).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(x).Controls(y).Controls(z)
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Without a filter bar, and for items whose names match nothing, the buttons stay Nothing.
        If Not _filterBar Is Nothing Then
            For x = 0 To _filterBar.Items.Count - 1
                ' Names are compared in lower case, and each role accepts alternate names to cover
                ' either kind of bar. If two items share a name, the later item wins.
                Select Case _filterBar.Items(x).Name.ToLower
                    Case "selectuserbutton"
                        _selectUserButton = _filterBar.Items(x)
                    Case "insertnotebutton", "insertnotebuttonitem"
                        _insertNoteButton = _filterBar.Items(x)
                    Case "optionsmenu", "optionsbutton"
                        _optionsButton = _filterBar.Items(x)
                    Case "datecombobox"
                        _dateCombo = _filterBar.Items(x)
                End Select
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

    Public ReadOnly Property InsertNoteButton() As Object
        Get
            Return _insertNoteButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the Default property, tab("text") returns the grid's context menu item with that text.
    ''' When no grid was found, the getter returns nothing and the result is Nothing.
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
        Dim mi As MenuItem, p As MenuItem
        If Not _grid Is Nothing Then
            ' If GetMenuItem sets p, p is hidden together with the matched item. A missing grid or
            ' an unmatched text leaves the menu unchanged.
            mi = GetMenuItem(_grid.ContextMenu, Text, p)
            If Not mi Is Nothing Then
                mi.Visible = False
                If Not p Is Nothing Then p.Visible = False
            End If
        End If
    End Sub

End Class
