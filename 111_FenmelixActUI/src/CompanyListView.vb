' Locates the company list view in the running application's control tree and exposes its grid,
' its top toolbar and items of the grid's context menu. The constructor walks two levels. First it
' looks for the view among the children of untitled top-level panels. Only if that view is found
' does it search the view's children for the grid and the toolbar. The fields are untyped, so
' members such as Controls or ContextMenu are resolved at run time.
Imports System.Windows.Forms
Public Class CompanyListView
    Dim _ACTAPP As Act.UI.ActApplication
    Dim _grid
    Dim _optionBar
    Dim _View
    Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        Dim ivPanels, ivChilds As Integer
            ' Exit For leaves only the child loop, so later panels are still scanned, and a view
            ' found in a later untitled panel replaces an earlier one.
            For ivPanels = 0 To ACTAPP.Controls.Count - 1
                If TypeOf ACTAPP.Controls.Item(ivPanels) Is Panel Then
                    If ACTAPP.Controls.Item(ivPanels).Text = "" Then
                        For ivChilds = 0 To ACTAPP.Controls.Item(ivPanels).Controls.Count - 1
                            If ACTAPP.Controls.Item(ivPanels).Controls.Item(ivChilds).GetType.ToString = "Act.UI.Companies.Views.CompanyListView" Then
                            _View = ACTAPP.Controls.Item(ivPanels).Controls.Item(ivChilds)
                            Exit For
                            End If
                        Next
                    End If
                End If
            Next
        If Not _View Is Nothing Then
            For ivPanels = 0 To _View.Controls.Count - 1
                If _View.Controls(ivPanels).Name.ToLower = "panelmain" Then
                    For ivChilds = 0 To _View.Controls(ivPanels).Controls.Count - 1
                        ' There is no early exit here, so if the main panel holds several grids,
                        ' the last one found is kept.
                        If _View.Controls(ivPanels).Controls(ivChilds).GetType.ToString = "Act.Shared.Windows.Forms.ActFlexGrid" Then
                            _grid = _View.Controls(ivPanels).Controls(ivChilds)
                        End If
                    Next
                Else
                    If _View.Controls(ivPanels).Name.ToLower = "bartopdocksite" Then
                        For ivChilds = 0 To _View.Controls(ivPanels).Controls.Count - 1
                            If _View.Controls(ivPanels).Controls(ivChilds).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                If _View.Controls(ivPanels).Controls(ivChilds).Name.ToLower = "bar1" Then
                                    _optionBar = _View.Controls(ivPanels).Controls(ivChilds)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property Grid()
        Get
            Grid = _grid
        End Get
    End Property
    Public ReadOnly Property OptionBar() As CompanyListOptionBar
        Get
            ' A new wrapper is built on each read, so the toolbar's items are rescanned every
            ' time. A Nothing toolbar gives a wrapper whose properties all return Nothing.
            OptionBar = New CompanyListOptionBar(_optionBar)
        End Get
    End Property
    Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' Without a grid, the property returns Nothing.
            If Not _grid Is Nothing Then
                ContextMenuItem = GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        Dim Item, Pre As MenuItem
        If Not _grid Is Nothing Then
            Item = GetMenuItem(_grid.ContextMenu, Text, Pre)
            If Not Item Is Nothing Then
                Item.Visible = False
                ' When the lookup also supplies an item in Pre, that item is hidden along with the
                ' found one.
                If Not Pre Is Nothing Then Pre.Visible = False
            End If
        End If
    End Sub
End Class
