''' <summary>
''' Locates the notes page control inside a given TabPage, along with the grid, filter bar and
''' toolbar items nested in it, and exposes them as read-only properties. The constructor walks the
''' control tree once. It matches controls by their full type name string and toolbar items by
''' lower-cased name, so each property is fixed at construction and stays Nothing when nothing
''' matched. The fields are typed Object, so later member access on them is late-bound. The default
''' property and HideMenuItem both find a grid context menu item by its text through GetMenuItem.
''' </summary>
Public Class clsCpyNotesTab
    Private _Tab As TabPage
    Private _Page As Object
    Private _grid As Object
    Private _filterBar As Object
    Private _selectUserButton As Object
    Private _insertNoteButton As Object
    Private _optionsButton As Object
    Private _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        Dim i, j, k As Integer

        'Reference controls
        For i = 0 To _Tab.Controls.Count - 1
            ' Only the first child with this type name becomes the page, because the search stops
            ' there.
            If _Tab.Controls(i).GetType.ToString = "Act.UI.Companies.Views.NotesTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next

        ' Grid and ToolStrip matches do not end the loop, so when several controls match, the last
        ' one found is kept.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf TypeOf _Page.Controls(i) Is Panel Then
                ' Inside a Panel, the filter bar is either a Bar held by a DockSite or a ToolStrip
                ' placed directly in the panel.
                For j = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For k = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                ' Exit For leaves only the innermost loop, so a Bar in a later
                                ' DockSite can still replace this one.
                                Exit For
                            End If
                        Next
                    Else
                        If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(i).controls(j)
                        End If
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
                ' A grid one level deeper, inside a SplitterPanel of a SplitContainer, is also
                ' accepted.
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

        'Reference toolstrip items
        If Not _filterBar Is Nothing Then
            ' Items and Name are resolved at run time on whichever bar type was found.
            For i = 0 To _filterBar.Items.Count - 1
                ' Names are compared in lower case, and a button matches under either of its
                ' names. A button that is not found leaves its property Nothing.
                Select Case _filterBar.Items(i).Name.ToLower
                    Case "selectuserbutton" : _selectUserButton = _filterBar.Items(i)
                    Case "insertnotebutton", "insertnotestripbutton" : _insertNoteButton = _filterBar.Items(i)
                    Case "optionsmenu", "optionsbutton" : _optionsButton = _filterBar.Items(i)
                    Case "datecombobox" : _dateCombo = _filterBar.Items(i)
                End Select
            Next
        End If
    End Sub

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

    Public ReadOnly Property FilterBar() As Object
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
    ''' As the default property, an instance can be indexed directly by menu text. With no grid, the
    ''' getter falls through and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim parentItem As MenuItem
            ' Text and text name the same parameter, because Visual Basic identifiers ignore case.
            Dim menuItem As MenuItem = GetMenuItem(_grid.ContextMenu, text, parentItem)
            If menuItem IsNot Nothing Then
                menuItem.Visible = False
                ' When GetMenuItem also yields a parent item, that parent is hidden as well, which
                ' hides every entry beneath it.
                If parentItem IsNot Nothing Then parentItem.Visible = False
            End If
        End If
    End Sub
End Class
