''' <summary>
''' Wraps a tab page by walking its control tree once in the constructor to find a contacts page,
''' then the flex grid and filter bar inside it, then two items on that bar, and exposes each as a
''' read-only late-bound property. Matches rely on runtime type-name strings and lowercased control
''' names, so anything not found stays Nothing. The menu helpers search the grid's context menu
''' through modGeneral.GetMenuItem.
''' </summary>
Public Class clsGroupsContactsTab

    Dim _Tab As TabPage
    Dim _Page
    Dim _grid
    Dim _filterBar
    Dim _addremovecontactButton, _optionsButton

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab

        Dim idx As Integer
        Dim idx2 As Integer

        'Locate page
        For idx = 0 To _Tab.Controls.Count - 1
            ' Compares the full type name as a string, so only that exact page type matches; the
            ' later loops expect a match here.
            If _Tab.Controls.Item(idx).GetType.ToString = "Act.UI.Groups.Views.ContactsTabPage" Then
                _Page = _Tab.Controls.Item(idx)
                Exit For
            End If
        Next


        ' No Exit For follows a grid match, so if several grids exist the last one wins.
        For idx = 0 To _Page.Controls.Count - 1
            If _Page.Controls.Item(idx).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                _grid = _Page.Controls.Item(idx)
            Else
                ' The filter bar is searched for only inside the child named bartopdocksite,
                ' compared case-insensitively, and the first Bar found is kept.
                If _Page.Controls.Item(idx).Name.ToLower = "bartopdocksite" Then


                    For idx2 = 0 To _Page.Controls.Item(idx).Controls.Count - 1
                        If _Page.Controls.Item(idx).Controls.Item(idx2).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                            _filterBar = _Page.Controls.Item(idx).Controls.Item(idx2)
                            Exit For
                        End If
                    Next

                End If
            End If
        Next


        ' Item names are lowercased before matching, so the Case labels must stay lowercase.
        For idx = 0 To _filterBar.Items.Count - 1
            Select Case _filterBar.Items.Item(idx).Name.ToLower
                Case "addremovebuttoncontainer"
                    _addremovecontactButton = _filterBar.Items.Item(idx)
                Case "item_336"
                    _optionsButton = _filterBar.Items.Item(idx)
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


    Public ReadOnly Property AddRemoveContactButton()
        Get
            Return _addremovecontactButton
        End Get
    End Property


    Public ReadOnly Property OptionsButton()
        Get
            Return _optionsButton
        End Get
    End Property


    Public ReadOnly Property ContextMenuItem(ByVal text As String) As System.Windows.Forms.MenuItem
        Get

            ' Without a grid the getter falls through and returns Nothing.
            If Not _grid Is Nothing Then
                Return modGeneral.GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property


    Public Sub HideMenuItem(ByVal Text As String)
        Dim ContextMenuItem As System.Windows.Forms.MenuItem
        Dim parentItem As System.Windows.Forms.MenuItem

        If Not _grid Is Nothing Then
            ContextMenuItem = modGeneral.GetMenuItem(_grid.ContextMenu, Text, parentItem)
            If Not ContextMenuItem Is Nothing Then
                ContextMenuItem.Visible = False
                ' Hiding the parent item also hides every other entry under it.
                If Not parentItem Is Nothing Then
                    parentItem.Visible = False
                End If
            End If
        End If
    End Sub


End Class
