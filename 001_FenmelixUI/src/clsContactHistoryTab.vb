' Finds the history page inside a contact tab and then, inside that page, its grid, its filter bar
' and the buttons on that bar, matching controls by runtime type name and items by name. The
' constructor does all of this search once and keeps the results in fields. The properties only
' return those cached references, and each one stays Nothing if nothing matched. Context-menu
' lookup and hiding go through the found grid's ContextMenu.
Imports System.Windows.Forms


Public Class clsContactHistoryTab


    Private _Tab As TabPage
    ''' <summary>
    ''' These fields are declared without a type, so they are Object and every member call on them
    ''' is resolved at run time.
    ''' </summary>
    Private _Page
    Private _grid
    Private _filterBar
    Private _selectUserButton
    Private _recordHistoryButton
    Private _attachFileButton
    Private _attachShortcutButton
    Private _optionsButton
    Private _dateCombo

    ''' <summary>
    ''' Type names are compared as full strings, so this class needs no compile-time reference to
    ''' the grid or toolbar libraries. The later loops assume the tab holds a HistoryTabPage.
    ''' </summary>
    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
        Dim i As Integer, j As Integer, k As Integer
        For i = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls(i).GetType.ToString = "Act.UI.ContactViews.HistoryTabPage" Then
                _Page = _Tab.Controls(i)
                Exit For
            End If
        Next


        ' The grid can be a direct child of the page or sit inside a SplitterPanel of a
        ' SplitContainer. If more than one grid matches, the last one found is kept.
        For i = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)

            ElseIf TypeOf _Page.Controls(i) Is Panel Then
                ' Inside each Panel, a DockSite gives its first Bar as the filter bar, and any
                ' ToolStrip child also sets it. A later match in the scan overwrites an earlier
                ' one.
                For j = 0 To _Page.Controls(i).Controls.Count - 1

                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For k = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                Exit For
                            End If
                        Next
                    Else
                        If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(i).controls(j)
                        End If
                    End If

                Next

            Else
                ' Only SplitContainers are searched here, and only one level down through their
                ' SplitterPanels.
                If _Page.Controls(i).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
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

            End If
        Next


        ' Both Bar and ToolStrip expose an Items collection, so this one late-bound loop works for
        ' either kind of filter bar.
        For i = 0 To _filterBar.Items.Count - 1
            ' Names are lower-cased so the match ignores case. Some buttons accept two names, for
            ' example "InsertHistoryButton" or "RecordHistoryButton". Items with other names are
            ' skipped, and their fields stay Nothing.
            Select Case _filterBar.Items(i).Name.ToLower
                Case "selectuserbutton"
                    _selectUserButton = _filterBar.Items(i)
                Case "inserthistorybutton", "recordhistorybutton"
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

    Public ReadOnly Property [Grid]() As Object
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

    Public ReadOnly Property AttachShortcutButton() As Object
        Get
            Return _attachShortcutButton
        End Get
    End Property

    Public ReadOnly Property AttachFileButton() As Object
        Get
            Return _attachFileButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton() As Object
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so it can be written as tab("text"). If no grid was found, the
    ''' Get returns Nothing.
    ''' </summary>
    Default ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' This does nothing when the grid or the item is not found.
    ''' </summary>
    Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim mnuitem As MenuItem, parentitem As MenuItem
            mnuitem = GetMenuItem(_grid.ContextMenu, Text, parentitem)
            If mnuitem IsNot Nothing Then
                mnuitem.Visible = False
                ' When GetMenuItem reports a parent, the parent is hidden too, and that also hides
                ' every sibling under it.
                If parentitem IsNot Nothing Then parentitem.Visible = False
            End If
        End If
    End Sub

End Class
