' Finds the group list view inside the running application's control tree and exposes its grid,
' its toolbar and the grid's context menu. The constructor walks the controls once. It stores the
' view, then the grid from the view's main panel and the bar from its top dock site. The members
' after it use those stored references and return Nothing or do nothing when a part was not found.
Imports System.Windows.Forms

Public Class clsGroupListView

    Private _ACTAPP As Act.UI.ActApplication
    Private _grid
    Private _optionBar
    Private _View

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        Dim i, ii As Integer
        For i = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf _ACTAPP.Controls(i) Is Panel Then
                If _ACTAPP.Controls(i).Text = "" Then
                    For ii = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        If _ACTAPP.Controls(i).Controls(ii).GetType.ToString = "Act.UI.Groups.Views.GroupListView" Then
                            _View = _ACTAPP.Controls(i).Controls(ii)
                            ' This leaves only the inner loop, so a view found in a later unnamed
                            ' panel replaces an earlier one.
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        If Not _View Is Nothing Then
            Dim j, jj As Integer
            For j = 0 To _View.Controls.Count - 1
                Select Case _View.Controls(j).Name.ToLower
                    Case "panelmain"
                        For jj = 0 To _View.Controls(j).Controls.Count - 1
                            If _View.Controls(j).Controls(jj).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                                ' There is no early exit here, so the last matching grid in the
                                ' panel is the one kept.
                                _grid = _View.Controls(j).Controls(jj)
                            End If
                        Next
                    Case "bartopdocksite"
                        For jj = 0 To _View.Controls(j).Controls.Count - 1
                            If _View.Controls(j).Controls(jj).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                If _View.Controls(j).Controls(jj).Name.ToLower = "bar1" Then
                                    _optionBar = _View.Controls(j).Controls(jj)
                                End If
                            End If
                        Next
                End Select
            Next
        End If
    End Sub

    Public ReadOnly Property Grid
        Get
            Return _grid
        End Get
    End Property

    Public ReadOnly Property OptionBar() As clsGroupListOptionBar
        Get
            ' A new wrapper is built on each read and rescans the bar, and if the bar was not
            ' found, all of the wrapper's properties return Nothing.
            Return New clsGroupListOptionBar(_optionBar)
        End Get
    End Property

    ''' <summary>
    ''' Because this is the default property, the object can be indexed directly by menu text.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not Me._grid Is Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        If Not Me._grid Is Nothing Then
            Dim parent As MenuItem = Nothing
            Dim item As MenuItem = GetMenuItem(_grid.ContextMenu, Text, parent)
            If Not item Is Nothing Then
                item.Visible = False
                If Not parent Is Nothing Then
                    ' Hiding the parent as well hides its whole submenu, sibling items included.
                    parent.Visible = False
                End If
            End If
        End If
    End Sub

End Class
