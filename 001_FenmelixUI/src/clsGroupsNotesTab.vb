''' <summary>
''' Wraps a notes tab page that sits inside a host TabPage and finds its inner controls by their
''' runtime type names rather than by compile-time types. The constructor does all the searching
''' once: first the notes page, then its grid and filter toolbar, then specific toolbar items picked
''' out by lower-cased name. The properties only return these cached references, and any of them
''' stays Nothing if no control of the expected kind was found. The context-menu members work on the
''' grid's ContextMenu and do nothing when no grid was located.
''' </summary>
Public Class clsGroupsNotesTab
    Private _Tab As TabPage
    Private _Page, _grid, _filterBar, _selectUserButton, _insertNoteButton, _optionsButton, _dateCombo

#Region "Constructors"
    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        ' Compares full type-name strings, so the page type need not be referenced directly; only
        ' the first matching child is kept.
        For I As Integer = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls.Item(I).GetType().ToString() = "Act.UI.Groups.Views.NotesTabPage" Then
                _Page = _Tab.Controls.Item(I)
                Exit For
            End If
        Next

        ' Requires that a notes page matched above. The grid may be a direct child of the page or
        ' nested in a splitter panel of a split container, and a later match overwrites an earlier
        ' one.
        For I As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(I).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(I)
            Else
                ' Inside a panel, the filter bar is either the first bar found within a dock site
                ' or a tool strip placed directly in the panel.
                If TypeOf (_Page.Controls(I)) Is System.Windows.Forms.Panel Then
                    For J As Integer = 0 To _Page.Controls(I).Controls.Count - 1
                        If _Page.Controls(I).Controls(J).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then
                            For K As Integer = 0 To _Page.Controls(I).Controls(J).Controls.Count - 1
                                If _Page.Controls(I).Controls(J).Controls(K).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                                    _filterBar = _Page.Controls(I).Controls(J).Controls(K)
                                    Exit For
                                End If
                            Next
                        Else
                            If _Page.Controls(I).Controls(J).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                                _filterBar = _Page.Controls(I).controls(J)
                            End If
                        End If
                    Next
                Else
                    ' Only splitter panels of the split container are searched, one level deep,
                    ' for the grid.
                    If _Page.Controls(I).GetType().ToString() = "System.Windows.Forms.SplitContainer" Then
                        For J As Integer = 0 To _Page.Controls(I).Controls.Count - 1
                            If _Page.Controls(I).Controls(J).GetType().ToString() = "System.Windows.Forms.SplitterPanel" Then
                                For K As Integer = 0 To _Page.Controls(I).Controls(J).Controls.Count - 1
                                    If _Page.Controls(I).Controls(J).Controls(K).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                        _grid = _Page.Controls(I).Controls(J).Controls(K)
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If
        Next


        ' Each role accepts two item names so that both toolbar layouts fill the same field; if
        ' several items share a role name, the last one wins.
        If Not _filterBar Is Nothing Then
            For I As Integer = 0 To _filterBar.Items.Count - 1
                Select Case _filterBar.Items(I).Name.ToLower()
                    Case "selectuserbutton"
                        _selectUserButton = _filterBar.Items(I)
                    Case "insertnotebutton", "insertnotestripbutton"
                        _insertNoteButton = _filterBar.Items(I)
                    Case "optionsmenu", "optionsdropdownbutton"
                        _optionsButton = _filterBar.Items(I)
                    Case "datecombobox"
                        _dateCombo = _filterBar.Items(I)
                End Select
            Next
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The properties are declared without a type and so return Object, which means callers work
    ''' with them through late binding.
    ''' </summary>
    Public ReadOnly Property Page()
        Get
            Return _Page
        End Get
    End Property

    Public ReadOnly Property Grid()
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property FilterBar()
        Get
            Return _filterBar
        End Get
    End Property

    Public ReadOnly Property SelectDateDropdown()
        Get
            Return _dateCombo
        End Get
    End Property

    Public ReadOnly Property SelectUserButton()
        Get
            Return _selectUserButton
        End Get
    End Property

    Public ReadOnly Property InsertNoteButton()
        Get
            Return _insertNoteButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' As the default property, it lets a caller write tab("text") to fetch a grid context-menu
    ''' item by its text.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            Dim item As System.Windows.Forms.MenuItem

            If _grid IsNot Nothing Then
                item = GetMenuItem(_grid.ContextMenu, text)
            Else

            End If

            Return item
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim SeparatorItem, menuItem As MenuItem
        If (_grid IsNot Nothing) Then
            ' The third argument can return a separator tied to the item, and hiding it too avoids
            ' leaving a stray divider in the menu.
            menuItem = GetMenuItem(_grid.ContextMenu, Text, SeparatorItem)
            If (menuItem IsNot Nothing) Then
                menuItem.Visible = False
                If SeparatorItem IsNot Nothing Then
                    SeparatorItem.Visible = False
                End If
            End If
        End If
    End Sub
#End Region
End Class
