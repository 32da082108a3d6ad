' Finds the pieces of a groups documents tab by walking its control tree and matching runtime type
' names and lower-cased control names. The constructor does the only search and caches the page,
' grid, filter bar and bar buttons in late-bound Object fields. The read-only properties just
' return those cached references, so they show the tree as it was when the object was built, and
' any piece not found stays Nothing. The menu members work on the grid's context menu through
' modGeneral.GetMenuItem and do nothing when no grid was found.
Imports System.Windows.Forms
Imports Act.UI

Public Class clsGroupsDocumentsTab
    Private _Tab As System.Windows.Forms.TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _addFileButton As Object
    Private _removeFileButton As Object
    Private _editFileButton As Object
    Private _printFileButton As Object
    Private _mapdataButton As Object
    Private _optionsButton As Object
    Private _emailDocumentButton As Object

    Sub New(ByVal Tab As System.Windows.Forms.TabPage)
        Dim I As Integer
        _Tab = Tab
        For I = 0 To _Tab.Controls.Count - 1
            ' Only the first LibraryTabPage is used. If none is found, the tab itself is searched.
            If _Tab.Controls(I).GetType.ToString = "Act.UI.Groups.Views.LibraryTabPage" Then
                _Page = _Tab.Controls(I)
                Exit For
            End If
        Next
        If _Page Is Nothing Then _Page = _Tab

        ' Only the page's direct children are scanned. There is no Exit For, so if two children
        ' match, the later one overwrites the earlier in _grid or _filterBar.
        For I = 0 To _Page.Controls.Count - 1
            Dim J As Integer
            If _Page.Controls(I).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(I)
            ElseIf _Page.Controls(I).Name.ToLower = "filterpanel" Then
                For J = 0 To _Page.Controls(I).Controls.Count - 1
                    Dim K As Integer
                    ' Inside the filter panel, a child named bartopdocksite is searched one level
                    ' deeper for a DotNetBar Bar. Any other child counts only if it is itself a
                    ' ToolStrip, so either toolbar layout fills _filterBar, and the last match
                    ' wins.
                    If _Page.Controls(I).Controls(J).Name.ToLower = "bartopdocksite" Then
                        For K = 0 To _Page.Controls(I).Controls(J).Controls.Count - 1
                            If _Page.Controls(I).Controls(J).Controls(K).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(I).Controls(J).Controls(K)
                            End If
                        Next
                    Else
                        If _Page.Controls(I).Controls(J).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(I).controls(J)
                        End If
                    End If
                Next
            End If
        Next

        ' Without a filter bar the buttons stay Nothing.
        If Not _filterBar Is Nothing Then
            ' Items is resolved at run time on whichever bar type was found. Names are compared in
            ' lower case, and most buttons accept two names so both toolbar layouts map to the
            ' same field. Items that match none of the names are skipped.
            For I = 0 To _filterBar.Items.Count - 1
                Dim name As Object
                name = _filterBar.Items(I).Name.ToLower

                If name = "addfile" OrElse name = "adddocumentbutton" Then
                    _addFileButton = _filterBar.Items(I)
                ElseIf name = "removefile" OrElse name = "removedocumentbutton" Then
                    _removeFileButton = _filterBar.Items(I)
                ElseIf name = "editfile" OrElse name = "editdocumentbutton" Then
                    _editFileButton = _filterBar.Items(I)
                ElseIf name = "printfile" Then
                    _printFileButton = _filterBar.Items(I)
                ElseIf name = "emaildocumentbutton" Then
                    _emailDocumentButton = _filterBar.Items(I)
                ElseIf name = "mapdata" OrElse name = "maptoexcelbutton" Then
                    _mapdataButton = _filterBar.Items(I)
                ElseIf name = "optionsmenu" OrElse name = "optionsbutton" Then
                    _optionsButton = _filterBar.Items(I)
                End If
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
    Public ReadOnly Property AddFileButton() As Object
        Get
            Return _addFileButton
        End Get
    End Property
    Public ReadOnly Property RemoveFileButton() As Object
        Get
            Return _removeFileButton
        End Get
    End Property
    Public ReadOnly Property EditFileButton() As Object
        Get
            Return _editFileButton
        End Get
    End Property
    Public ReadOnly Property PrintFileButton() As Object
        Get
            Return _printFileButton
        End Get
    End Property
    Public ReadOnly Property EmailDocumentButton() As Object
        Get
            Return _emailDocumentButton
        End Get
    End Property
    Public ReadOnly Property MapDataButton() As Object
        Get
            Return _mapdataButton
        End Get
    End Property
    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property
    ''' <summary>
    ''' Looks up a context menu item by its text. When _grid is Nothing the return variable is never
    ''' assigned, so the property returns Nothing.
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid Is Nothing = False Then
                ContextMenuItem = modGeneral.GetMenuItem(CType(_grid.ContextMenu, Menu), text)
            End If

        End Get
    End Property
    ''' <summary>
    ''' Returns early, changing nothing, when there is no grid or no match. Otherwise it hides the
    ''' matched item, and also R when the lookup leaves R set.
    ''' </summary>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim M, R As MenuItem
        If _grid Is Nothing = False Then
            M = modGeneral.GetMenuItem(CType(_grid.ContextMenu, Menu), Text, R)
            If M Is Nothing Then Exit Sub
            M.Visible = False
            If R Is Nothing Then Exit Sub
            R.Visible = False
        End If

    End Sub
End Class
