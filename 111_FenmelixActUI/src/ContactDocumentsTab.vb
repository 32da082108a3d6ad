' Finds, by runtime type name and control name, the parts of a contact's documents tab: the
' library page inside the tab, its grid, its filter toolbar and that toolbar's buttons. The
' constructor does all the searching once and stores the results in fields. The read-only
' properties return those fields unchanged, so controls added to the tab later are not seen.
' Members are late bound through Object, so the toolbar can be either a DotNetBar Bar or a
' ToolStrip. Any part that is not found stays Nothing.
Imports System.Windows.Forms

Public Class ContactDocumentsTab
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _addFileButton As Object
    Private _removeFileButton As Object
    Private _editFileButton As Object
    Private _printFileButton As Object
    Private _emailDocumentButton As Object
    Private _mapdataButton As Object
    Private _optionsButton As Object
    ''' <summary>
    ''' Searches in a fixed order: first the page, then the grid and filter bar on that page, then
    ''' the buttons on the filter bar. Each step reads what the step before it found.
    ''' </summary>
    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        Dim ci As Integer
        Dim i As Integer
        Dim o As Integer
        For ci = 0 To _Tab.Controls.Count - 1
            ' Type names are compared as exact, case-sensitive full names, and the first match
            ' ends the search.
            If _Tab.Controls(ci).GetType.ToString = "Act.UI.ContactViews.LibraryTabPage" Then
                _Page = _Tab.Controls(ci)
                Exit For
            End If
        Next
        ' With no library page, the tab itself is searched, so the later loops never read Controls
        ' from a null page.
        If _Page Is Nothing Then _Page = _Tab
        For ci = 0 To _Page.Controls.Count - 1
            ' There is no Exit For here, so when several controls match, the last one in Controls
            ' order becomes the grid.
            If _Page.Controls(ci).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" OrElse _
                _Page.Controls(ci).GetType.ToString.ToLower = "act.shared.windows.forms.actflexgrid" Then
                _grid = _Page.Controls(ci)
            ElseIf _Page.Controls(ci).Name.ToLower = "filterpanel" Then

                For i = 0 To _Page.Controls(ci).Controls.Count - 1
                    ' Inside a dock site named bartopdocksite, the Bar is taken. Any other
                    ' ToolStrip child of the filter panel is also accepted, and a later match
                    ' replaces an earlier one.
                    If _Page.Controls(ci).Controls(i).Name.ToLower = "bartopdocksite" Then

                        For o = 0 To _Page.Controls(ci).Controls(i).Controls.Count - 1
                            If _Page.Controls(ci).Controls(i).Controls(o).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(ci).Controls(i).Controls(o)
                            End If
                        Next
                    Else
                        If _Page.Controls(ci).Controls(i).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(ci).controls(i)
                        End If
                    End If
                Next
            End If
        Next
        If Not _filterBar Is Nothing Then
            For ci = 0 To _filterBar.Items.Count - 1
                ' Names are lowered, so matching ignores case, and each button accepts two names.
                ' For example, an item named AddDocumentButton lowers to adddocumentbutton and
                ' fills the add button.
                Select Case _filterBar.Items(ci).Name.ToLower
                    Case "addfile", "adddocumentbutton"
                        _addFileButton = _filterBar.Items(ci)
                    Case "removefile", "removedocumentbutton"
                        _removeFileButton = _filterBar.Items(ci)
                    Case "editfile", "editdocumentbutton"
                        _editFileButton = _filterBar.Items(ci)
                    Case "emaildocumentbutton"
                        _emailDocumentButton = _filterBar.Items(ci)
                    Case "mapdata", "maptoexcelbutton"
                        _mapdataButton = _filterBar.Items(ci)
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
    ''' <summary>
    ''' Default property, so callers can write tab(text). It returns Nothing without searching when
    ''' no grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If _grid Is Nothing Then Return Nothing
            Return GetMenuItem(_grid.ContextMenu, text)
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        If _grid Is Nothing Then Exit Sub
        Dim cmi As MenuItem = Nothing
        Dim ddmi As MenuItem = Nothing
        ' ddmi goes to GetMenuItem as a third argument and is hidden only if it is set afterwards.
        ' It is hidden only when the first item was found.
        cmi = GetMenuItem(_grid.ContextMenu, Text, ddmi)
        If Not cmi Is Nothing Then
            cmi.Visible = False
            If Not ddmi Is Nothing Then
                ddmi.Visible = False
            End If
        End If
    End Sub
End Class
