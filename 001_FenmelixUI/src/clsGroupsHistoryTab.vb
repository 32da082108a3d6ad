''' <summary>
''' Wraps a groups history TabPage. At construction it walks the control tree to find the inner
''' history page, its grid and its filter bar, matching runtime type names as strings. It then picks
''' the toolbar items by their lowercased names. The properties hand these controls back as
''' late-bound Object, so callers use their members without compile-time references to the hosting
''' assemblies. The context-menu members work only when a grid was found, and pass that grid's
''' ContextMenu and a text to GetMenuItem.
''' </summary>
Public Class clsGroupsHistoryTab
    Private _Tab As TabPage
    ''' <summary>
    ''' These fields are typed Object and their members are called late-bound, which requires Option
    ''' Strict Off.
    ''' </summary>
    Private _Page, _grid, _filterBar, _selectUserButton, _recordHistoryButton As Object
    Private _attachFileButton As Object
    Private _optionsButton As Object
    Private _dateCombo As Object
    Private _attachShortcutButton As Object

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        ' Only the first child whose type name matches is kept. If none matches, _Page stays
        ' Nothing and the next loop throws when it reads _Page.Controls.
        For i As Integer = 0 To _Tab.Controls.Count - 1
            If _Tab.Controls.Item(i).GetType.ToString = "Act.UI.Groups.Views.HistoryTabPage" Then
                _Page = _Tab.Controls.Item(i)
                Exit For
            End If
        Next

        ' The grid may sit directly on the page or inside a SplitterPanel of a SplitContainer. The
        ' filter bar sits in a Panel, either as a Bar inside a DockSite or as a plain ToolStrip.
        ' Later matches overwrite earlier ones, except that only the first Bar in each DockSite is
        ' taken.
        For i As Integer = 0 To _Page.Controls.Count - 1
            If _Page.Controls(i).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(i)
            ElseIf TypeOf _Page.Controls(i) Is Panel Then
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(i).Controls(j).Controls(k)
                                Exit For
                            End If
                        Next
                    ElseIf _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                        _filterBar = _Page.Controls(i).controls(j)
                    End If
                Next
            ElseIf _Page.Controls(i).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
                For j As Integer = 0 To _Page.Controls(i).Controls.Count - 1
                    If _Page.Controls(i).Controls(j).GetType.ToString = "System.Windows.Forms.SplitterPanel" Then
                        For k As Integer = 0 To _Page.Controls(i).Controls(j).Controls.Count - 1
                            If _Page.Controls(i).Controls(j).Controls(k).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                _grid = _Page.Controls(i).Controls(j).Controls(k)
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' Names are lowercased before matching, so "RecordHistoryButton" becomes
        ' "recordhistorybutton" and lands in the same case as "inserthistorybutton". Items with
        ' other names are skipped, and any field whose name never appears stays Nothing. If no
        ' filter bar was found, this loop throws.
        For i As Integer = 0 To _filterBar.Items.Count - 1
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
    ''' When no grid was found, the getter falls through and returns Nothing.
    ''' </summary>
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get

            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim parentItem As MenuItem
            ' parentItem starts as Nothing and is read only after this call, so the parent is
            ' hidden only when the call leaves parentItem set.
            Dim temp As MenuItem = GetMenuItem(_grid.ContextMenu, Text, parentItem)
            If temp IsNot Nothing Then
                temp.Visible = False
                ' Hiding the parent as well hides the whole submenu that holds the item.
                If parentItem IsNot Nothing Then parentItem.Visible = False
            End If
        End If

    End Sub
End Class
