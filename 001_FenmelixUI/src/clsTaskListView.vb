' Locates the task list's grid, filter panel and that panel's option toolbar inside the running
' ACT application window, so other code can reach them and trim the grid's context menu. The
' constructor drills down in three stages, each needing the previous one to have found something:
' host panels to the task view, then the view's tab page to the grid and filter panel, then the
' panel's dock site to the toolbar. A field stays Nothing when its stage finds no match, and the
' properties and methods tolerate that.
Imports System.Windows.Forms

Public Class clsTaskListView

    Dim _ACTAPP As Act.UI.ActApplication
    Dim _grid, _optionBar, _View
    Dim _Panel As Panel
    Dim _topViewBar As Act.UI.Core.ViewBar

    Public Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP

        Dim i, j As Integer
        For i = 0 To _ACTAPP.Controls.Count - 1

            If TypeOf _ACTAPP.Controls(i) Is Panel Then
                ' Only untitled panels are searched, and types are compared by full name. Exit For
                ' leaves just the inner loop, so a later panel holding a task view replaces an
                ' earlier one.
                If _ACTAPP.Controls(i).Text = "" Then

                    For j = 0 To _ACTAPP.Controls(i).Controls.Count - 1

                        If _ACTAPP.Controls(i).Controls(j).GetType.ToString = "Act.UI.ActivityViews.TaskView" Then

                            _View = _ACTAPP.Controls(i).Controls(j)
                            Exit For
                        End If
                    Next
                End If
            ElseIf TypeOf _ACTAPP.Controls(i) Is Act.UI.Core.ViewBar Then
                _topViewBar = _ACTAPP.Controls(i)
                
            End If

        Next

        If Not _View Is Nothing Then

        For i = 0 To _View.Controls.Count - 1

            If _View.Controls(i).GetType.ToString = "Act.UI.ActivityViews.TaskViewActivityTabPage" Then
                For j = 0 To _View.Controls(i).Controls.Count - 1

                    If _View.Controls(i).Controls(j).GetType.ToString = "C1.Win.C1FlexGrid.C1FlexGrid" Then
                        _grid = _View.Controls(i).Controls(j)
                    ElseIf TypeOf (_View.Controls(i).Controls(j)) Is Panel Then

                        If _View.Controls(i).Controls(j).Name.ToLower = "filterpanel" Then

                            _Panel = _View.Controls(i).Controls(j)
                        End If

                    End If

                Next
            End If
        Next
        End If

        If Not _Panel Is Nothing Then
            For i = 0 To _Panel.Controls.Count - 1

                If _Panel.Controls(i).Name.ToLower = "bartopdocksite" Then
                    For j = 0 To _Panel.Controls(i).Controls.Count - 1

                        If _Panel.Controls(i).Controls(j).GetType.ToString = "DevComponents.DotNetBar.Bar" Then

                            If _Panel.Controls(i).Controls(j).Name.ToLower = "bar1" Then

                                _optionBar = _Panel.Controls(i).Controls(j)
                            End If

                            End If
                    Next

                End If
            Next
        End If

    End Sub

    Public ReadOnly Property OptionBar As clsTaskListOptionBar
        Get
            ' A fresh wrapper is built, and its items rescanned, on every read.
            OptionBar = New clsTaskListOptionBar(_OptionBar)
        End Get
    End Property

    Public ReadOnly Property TopViewBar As clsTopViewBar
        Get
            TopViewBar = New clsTopViewBar(_topViewBar)
        End Get
    End Property

    Default Public ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            If Not _grid Is Nothing Then
                ' Uses the overload that checks top-level items only, and yields Nothing when the
                ' grid was not found or no item matches.
                ContextMenuItem = GetMenuItem(_grid.ContextMenu, Text)
            End If
        End Get
    End Property

    Public Sub HideMenuItem(ByVal Text As String)
        Dim m As MenuItem
        Dim mAlso As MenuItem
        If Not _grid Is Nothing Then
            ' Unlike the indexer, this search also looks one submenu level deep, and it may return
            ' a neighbouring separator to hide as well.
            m = GetMenuItem(_grid.ContextMenu, Text, mAlso)
            If Not m Is Nothing Then
                m.Visible = False
                If Not mAlso Is Nothing Then
                    mAlso.Visible = False
                End If
            End If
        End If

    End Sub

End Class
