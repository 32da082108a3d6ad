''' <summary>
''' Locates the controls of a notes tab inside a host TabPage by walking its control tree, and
''' exposes them for other code to drive. The constructor first finds the notes page. It then
''' searches the page's direct children, panels and split containers for the grid and the filter
''' bar. Finally it picks the buttons and the date combo out of the bar's items by name. Types are
''' matched by their full type-name strings and held as Object, so all later member access is
''' late-bound. The grid's context menu is reached through the default indexer and HideMenuItem, and
''' both return early when no grid was found.
''' </summary>
Public Class ContactNotesTab

    Private _Tab As TabPage
    Private _Page As Object 'NotesTabPage
    Private _grid As Object
    Private _filterBar As Object
    Private _selectUserButton, _insertNoteButton, _optionsButton As Object
    Private _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        ' Only the first child whose type name matches is kept. The tab must contain one;
        ' otherwise _Page stays Nothing and the loop below cannot read its controls.
        For i1 As Integer = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(i1).GetType().ToString = "Act.UI.ContactViews.NotesTabPage" Then
                _Page = _Tab.Controls(i1)
                Exit For
            End If
        Next
        For i1 As Integer = 0 To _Page.Controls.Count - 1
            ' Neither this branch nor the split-container branch has an Exit For, so if several
            ' grids are present the last one visited wins.
            If _Page.Controls(i1).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i1)
            ElseIf TypeOf _Page.Controls(i1) Is System.Windows.Forms.Panel Then
                For i2 As Integer = 0 To _Page.Controls(i1).Controls.Count - 1
                    ' A DockSite holds the bar one level deeper. A ToolStrip sitting directly in
                    ' the panel is taken as the filter bar instead, and a later match overwrites
                    ' an earlier one.
                    If _Page.Controls(i1).Controls(i2).GetType().ToString = "DevComponents.DotNetBar.DockSite" Then
                        For i3 As Integer = 0 To _Page.Controls(i1).Controls(i2).Controls.Count - 1
                            If _Page.Controls(i1).Controls(i2).Controls(i3).GetType().ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(i1).Controls(i2).Controls(i3)
                                Exit For
                            End If
                        Next
                    ElseIf _Page.Controls(i1).Controls(i2).GetType().ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i1).Controls(i2)
                    End If
                Next
            ElseIf _Page.Controls(i1).GetType().ToString = "System.Windows.Forms.SplitContainer" Then
                For i2 As Integer = 0 To _Page.Controls(i1).Controls.Count - 1
                    If _Page.Controls(i1).Controls(i2).GetType().ToString = "System.Windows.Forms.SplitterPanel" Then
                        For i3 As Integer = 0 To _Page.Controls(i1).Controls(i2).Controls.Count - 1
                            If _Page.Controls(i1).Controls(i2).Controls(i3).GetType().ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(i1).Controls(i2).Controls(i3)
                            End If
                        Next
                    End If
                Next
            End If
        Next
        ' The filter bar may be absent, in which case all four item fields stay Nothing.
        If _filterBar IsNot Nothing Then
        For i1 As Integer = 0 To _filterBar.Items.Count - 1
            ' Names are lowered so matching ignores case. Two spellings are accepted for the
            ' insert and options items, and duplicate names leave the last item found.
            Select Case _filterBar.Items(i1).Name.ToLower
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(i1)
                Case "insertnotebutton", "insertnotebuttonitem"
                    _insertNoteButton = _filterBar.Items(i1)
                Case "optionsmenu", "optionsbutton"
                    _optionsButton = _filterBar.Items(i1)
                Case "datecombobox"
                    _dateCombo = _filterBar.Items(i1)
            End Select
        Next
        End If
    End Sub

    ''' <summary>
    ''' None of these properties declares a type, so each returns Object and callers bind late.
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

    ''' <summary>
    ''' As the default property, an instance can be indexed directly by menu text. It returns
    ''' Nothing without touching any menu when no grid was found; otherwise the lookup in modGeneral
    ''' decides the result.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid Is Nothing Then Return Nothing
            Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If _grid Is Nothing Then Exit Sub
        Dim parentItem As MenuItem
        ' parentItem starts as Nothing and is non-Nothing afterwards only if GetMenuItem fills it
        ' through its third argument. When it does, the parent entry is hidden along with the
        ' match.
        Dim menuItem = GetMenuItem(_grid.ContextMenu, Text, parentItem)
        If Not menuItem Is Nothing Then
            menuItem.Visible = False
            If Not parentItem Is Nothing Then
                parentItem.Visible = False
            End If
        End If
    End Sub

End Class
