' Wraps one notes tab from a host application and finds its page, grid, filter bar and filter
' buttons by walking the control tree and matching full runtime type names and item names. The
' constructor does all of this lookup once and stores the results in fields. The read-only
' properties only return those fields, so each one is Nothing when the matching control was not
' found. The context menu helpers start from the grid's ContextMenu.
Imports System.Windows.Forms

Public Class GroupsNotesTab
    Private _Tab As TabPage
    ''' <summary>
    ''' These are typed Object, so member calls on them such as Controls, Items and ContextMenu are
    ''' resolved by late binding at run time.
    ''' </summary>
    Private _Page, _grid, _filterBar As Object
    Private _selectUserButton, _insertNoteButton, _optionsButton, _dateCombo As Object

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        'Get Page
        For a As Integer = 0 To _Tab.Controls.Count - 1
            ' Tab must hold a control with this exact type name; otherwise _Page stays Nothing and
            ' the late-bound _Page.Controls below throws. Exit For keeps the first match.
            If _Tab.Controls(a).GetType().ToString() = "Act.UI.Groups.Views.NotesTabPage" Then
                _Page = _Tab.Controls(a)
                Exit For
            End If
        Next

        'Get Grid and Toolstrip
        For a As Integer = 0 To _Page.Controls.Count - 1
            ' The grid may sit directly on the page or inside a SplitterPanel of a SplitContainer;
            ' whichever is matched last in the loop is the one kept in _grid.
            If _Page.Controls(a).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(a)
            ElseIf TypeOf _Page.Controls(a) Is Panel Then
                For c As Integer = 0 To _Page.Controls(a).Controls.Count - 1
                    ' Inside a Panel the filter bar is either a Bar within a dock site, which
                    ' stops at the first Bar found, or a ToolStrip placed directly in the panel.
                    If _Page.Controls(a).Controls(c).GetType().ToString() = "DevComponents.DotNetBar.DockSite" Then
                        For b As Integer = 0 To _Page.Controls(a).Controls(c).Controls.Count - 1
                            If _Page.Controls(a).Controls(c).Controls(b).GetType().ToString() = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(a).Controls(c).Controls(b)
                                Exit For
                            End If
                        Next
                    Else
                        If _Page.Controls(a).Controls(c).GetType().ToString() = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(a).controls(c)
                        End If
                    End If
                Next
            Else
                If _Page.Controls(a).GetType().ToString() = "System.Windows.Forms.SplitContainer" Then
                    For b As Integer = 0 To _Page.Controls(a).Controls.Count - 1
                        If _Page.Controls(a).Controls(b).GetType().ToString() = "System.Windows.Forms.SplitterPanel" Then
                            For c As Integer = 0 To _Page.Controls(a).Controls(b).Controls.Count - 1
                                If _Page.Controls(a).Controls(b).Controls(c).GetType().ToString() = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                    _grid = _Page.Controls(a).Controls(b).Controls(c)
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next

        'Get Filter buttons
        If _filterBar IsNot Nothing Then
        ' Names are lower-cased before matching, so any letter case is accepted. The insert and
        ' options buttons each accept two names, one per kind of filter bar.
        For a As Integer = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items(a).Name().ToLower()
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(a)
                Case "insertnotebutton", "insertnotestripbutton"
                    _insertNoteButton = _filterBar.Items(a)
                Case "optionsmenu", "optionsdropdownbutton"
                    _optionsButton = _filterBar.Items(a)
                Case "datecombobox"
                    _dateCombo = _filterBar.Items(a)
            End Select
        Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the page object
    ''' </summary>
    Public ReadOnly Property Page() As Object
        Get
            Return _Page
        End Get
    End Property

    ''' <summary>
    ''' Returns a current grid object
    ''' </summary>
    Public ReadOnly Property Grid() As Object
        Get
            Return _grid
        End Get
    End Property

    ''' <summary>
    ''' Returns the filter bar object
    ''' </summary>
    Public ReadOnly Property FilterBar() As Object
        Get
            Return _filterBar
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing unless the filter bar has an item named datecombobox.
    ''' </summary>
    Public ReadOnly Property SelectDateDropdown() As Object
        Get
            Return _dateCombo
        End Get
    End Property

    ''' <summary>
    ''' Returns the related context menu item
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            ' Returns Nothing when no grid was found. Otherwise it returns whatever GetMenuItem
            ' gives for the grid's context menu and the given text.
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu(), text)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Hides a menu item
    ''' </summary>
    ''' <param name="Text">Specify the text of the menu item</param>
    Public Sub HideMenuItem(ByVal Text As String)
        Dim item, parent As MenuItem

        If _grid IsNot Nothing Then
            ' parent starts as Nothing. If GetMenuItem sets it, the enclosing item is hidden as
            ' well, which also hides every entry under it.
            item = GetMenuItem(_grid.ContextMenu(), Text, parent)
            If item IsNot Nothing Then
                item.Visible = False
                If parent IsNot Nothing Then parent.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' This and the two properties below return Nothing when the filter bar was missing or had no
    ''' item with a matching name.
    ''' </summary>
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
End Class
