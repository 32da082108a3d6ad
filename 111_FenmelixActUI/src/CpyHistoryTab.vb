' Finds specific controls inside a host tab page by walking its control tree and comparing each
' control's runtime type name as a string. The constructor does all the work in three passes: it
' finds the history page, then the grid and filter bar beneath it, then the toolbar items by name.
' The read-only properties return whatever was found, or Nothing if nothing matched. Menu lookups
' and hiding go through the grid's context menu.
Imports System.Windows.Forms

Public Class CpyHistoryTab
    Sub New(ByVal Tab As TabPage)
        Dim X, Y, Z As Integer

        _Tab = Tab

        For X = 0 To _Tab.Controls.Count - 1
            ' Matching by full type name means the code never has to reference these control types
            ' directly. The first matching child becomes the page because of Exit For.
            If _Tab.Controls(X).GetType.ToString = "Act.UI.Companies.Views.HistoryTabPage" Then
                _Page = _Tab.Controls(X)
                Exit For
            End If
        Next

        ' The grid can sit directly on the page or inside a split container's splitter panel. The
        ' filter bar can be a Bar inside a dock site or a ToolStrip inside a panel. This loop has
        ' no Exit For, so a later match overwrites _grid or _filterBar.
        For X = 0 To _Page.Controls.Count - 1
            If _Page.Controls(X).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls(X)
            ElseIf TypeOf _Page.Controls(X) Is System.Windows.Forms.Panel Then
                For Y = 0 To _Page.Controls(X).Controls.Count - 1
                    If _Page.Controls(X).Controls(Y).GetType.ToString = "DevComponents.DotNetBar.DockSite" Then
                        For Z = 0 To _Page.Controls(X).Controls(Y).Controls.Count - 1
                            If _Page.Controls(X).Controls(Y).Controls(Z).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                _filterBar = _Page.Controls(X).Controls(Y).Controls(Z)
                                ' This Exit For leaves only the innermost loop. A later dock site
                                ' or ToolStrip in the same panel can still replace _filterBar.
                                Exit For
                            End If
                        Next
                    Else
                        If _Page.Controls(X).controls(Y).GetType.ToString = "System.Windows.Forms.ToolStrip" Then
                            _filterBar = _Page.Controls(X).controls(Y)
                        End If
                    End If
                Next
            Else
                If _Page.Controls(X).GetType.ToString = "System.Windows.Forms.SplitContainer" Then
                    For Y = 0 To _Page.Controls(X).Controls.Count - 1
                        If _Page.Controls(X).Controls(Y).GetType.ToString = "System.Windows.Forms.SplitterPanel" Then
                            For Z = 0 To _Page.Controls(X).Controls(Y).Controls.Count - 1
                                If _Page.Controls(X).Controls(Y).Controls(Z).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                    _grid = _Page.Controls(X).Controls(Y).Controls(Z)
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next

        ' Items are compared by lowercased Name, so "DateComboBox" and "datecombobox" both match.
        ' Two different names fill the record-history button. Unmatched items are ignored, and a
        ' later item with a duplicate name overwrites an earlier one.
        For X = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items(X).Name.ToLower
                Case Is = "selectuserbutton"
                    _selectUserButton = _filterBar.Items(X)
                Case Is = "inserthistorybutton", "toolstripbutton2"
                    _recordHistoryButton = _filterBar.Items(X)
                Case Is = "attachfilebutton"
                    _attachFileButton = _filterBar.Items(X)
                Case Is = "attachshortcutbutton"
                    _attachShortcutButton = _filterBar.Items(X)
                Case Is = "optionsbutton"
                    _optionsButton = _filterBar.Items(X)
                Case Is = "datecombobox"
                    _dateCombo = _filterBar.Items(X)
            End Select
        Next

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

    Public ReadOnly Property RecordHistoryButton()
        Get
            Return _recordHistoryButton
        End Get
    End Property

    Public ReadOnly Property AttachFileButton()
        Get
            Return _attachFileButton
        End Get
    End Property

    Public ReadOnly Property AttachShortcutButton()
        Get
            Return _attachShortcutButton
        End Get
    End Property

    Public ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property

    ''' <summary>
    ''' As the default property, this lets callers write tab("text"). When no grid was found, it
    ''' returns Nothing without touching any menu.
    ''' </summary>
    Default ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
            Return Nothing
        End Get
    End Property

    Sub HideMenuItem(ByVal Text As String)
        Dim item, parent As MenuItem

        If _grid IsNot Nothing Then
            ' parent is passed into the lookup. If it is set afterwards, it is hidden along with
            ' the item, so hiding one entry can hide its whole parent menu.
            item = GetMenuItem(_grid.ContextMenu, Text, parent)
            If item IsNot Nothing Then
                item.Visible = False
                If parent IsNot Nothing Then parent.Visible = False
            End If

        End If
    End Sub

#Region "Private Properties"
    Private _Tab As TabPage
    ''' <summary>
    ''' These fields have no As clause, so they are Object. Member calls on them, such as
    ''' _filterBar.Items, are bound late at run time, and the untyped properties also return Object.
    ''' </summary>
    Private _Page

    Private _grid
    Private _filterBar
    Private _selectUserButton
    Private _recordHistoryButton
    Private _attachFileButton
    Private _optionsButton
    Private _dateCombo
    Private _attachShortcutButton
#End Region


End Class
