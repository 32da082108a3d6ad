' Finds the group list view in the host application's control tree, then the grid and top option
' bar inside it, all by runtime type-name strings and lowercased control names. The constructor
' runs the search once. OptionBar builds a fresh GroupListOptionBar wrapper around the bar found.
' The menu members pass the grid's context menu to GetMenuItem. If no view is found, the grid and
' bar stay Nothing and the menu members do nothing.
Imports System.Windows.Forms

Public Class GroupListView
    Private _ACTAPP As Act.UI.ActApplication
    Private _grid As Object
    Private _optionBar As Object
    Private _View As Object

    Public Sub New(ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        For i As Integer = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf (_ACTAPP.Controls(i)) Is Panel Then
                ' Only untitled panels are searched. Panels with any Text are skipped.
                If _ACTAPP.Controls(i).Text = "" Then
                    For c As Integer = 0 To _ACTAPP.Controls(i).Controls.Count - 1
                        If _ACTAPP.Controls(i).Controls(c).GetType.ToString = "Act.UI.Groups.Views.GroupListView" Then
                            _View = _ACTAPP.Controls(i).Controls(c)
                            ' This Exit For leaves only the inner loop, so a later matching panel
                            ' would replace _View.
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        If _View IsNot Nothing Then
            For i As Integer = 0 To _View.Controls.Count - 1
                If _View.Controls(i).Name.ToLower = "panelmain" Then
                    For c As Integer = 0 To _View.Controls(i).Controls.Count - 1
                        If _View.Controls(i).Controls(c).GetType.ToString = "Act.Shared.Windows.Forms.ActFlexGrid" Then
                            ' The loop does not stop here, so the last grid in panelmain wins.
                            _grid = _View.Controls(i).Controls(c)
                        End If
                    Next
                Else
                    If _View.Controls(i).Name.ToLower = "bartopdocksite" Then
                        For c As Integer = 0 To _View.Controls(i).Controls.Count - 1
                            If _View.Controls(i).Controls(c).GetType.ToString = "DevComponents.DotNetBar.Bar" Then
                                If _View.Controls(i).Controls(c).Name.ToLower = "bar1" Then
                                    _optionBar = _View.Controls(i).Controls(c)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub
    Public ReadOnly Property OptionBar As GroupListOptionBar
        Get
            ' Each read re-scans the bar's items into a new wrapper. If no bar was found, every
            ' property of the wrapper is Nothing.
            Return New GroupListOptionBar(_optionBar)
        End Get
    End Property
    Public ReadOnly Property Grid As Object
        Get
            Return _grid
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing when no grid was found.
    ''' </summary>
    Default Public ReadOnly Property ContextMenuItem(text As String) As System.Windows.Forms.MenuItem
        Get
            If _grid IsNot Nothing Then
                Return GetMenuItem(_grid.ContextMenu, text)
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        If _grid IsNot Nothing Then
            Dim menu As MenuItem
            Dim parentMenu As MenuItem
            ' When parentMenu comes back set, the parent is hidden as well. That also hides any
            ' sibling entries under it.
            menu = GetMenuItem(_grid.ContextMenu, Text, parentMenu)
            If Not menu Is Nothing Then
                menu.Visible = False
                If Not parentMenu Is Nothing Then
                    parentMenu.Visible = False
                End If
            End If
        End If
    End Sub


End Class
