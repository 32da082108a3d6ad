' Locates the contact list view inside the ActApplication's control tree by matching runtime type
' names and control names, then caches its grid and options bar. All lookups happen once, in the
' constructor. If nothing matches, the fields stay Nothing: Grid returns Nothing, ContextMenuItem
' returns Nothing, and HideMenuItem only writes trace messages. OptionBar builds a new
' ContactListOptionBar around the cached bar on every read.
Imports System.Windows.Forms
Imports Fenmelix.ActUI.modGeneral

Public Class ContactListView
    Private _ACTAPP As Act.UI.ActApplication
    Private _grid
    Private _optionBar
    Private _contactListView

    Sub New(ByVal ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        'Find contactlistview object
        Dim i, j As Integer
        ' Only Panel children with empty Text are searched, and only one level down. Exit For
        ' leaves just the inner loop, so a match in a later panel replaces an earlier one.
        For i = 0 To ACTAPP.Controls.Count - 1
            If TypeOf ACTAPP.Controls(i) Is Panel Then
                If ACTAPP.Controls(i).Text = "" Then
                    For j = 0 To ACTAPP.Controls(i).controls.count - 1
                        If ACTAPP.Controls(i).controls(j).GetType.tostring = "Act.UI.ContactViews.ContactListView" Then
                            _contactListView = ACTAPP.Controls(i).controls(j)
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        If Not _contactListView Is Nothing Then
            ' Name checks ignore case. Children named panelmain supply the ActFlexGrid, and the
            ' bartopdocksite child supplies the Bar named optionsbar. These loops have no Exit
            ' For, so the last match wins.
            For i = 0 To _contactListView.Controls.Count - 1
                If _contactListView.controls(i).name.tolower = "panelmain" Then
                    For j = 0 To _contactListView.controls(i).controls.count - 1
                        If _contactListView.controls(i).controls(j).GetType.tostring = "Act.Shared.Windows.Forms.ActFlexGrid" Then
                            _grid = _contactListView.controls(i).controls(j)
                        End If
                    Next
                Else
                    If _contactListView.controls(i).name.tolower = "bartopdocksite" Then
                        For j = 0 To _contactListView.controls(i).controls.count - 1
                            If _contactListView.controls(i).controls(j).GetType.tostring = "DevComponents.DotNetBar.Bar" Then
                                If _contactListView.controls(i).controls(j).name.tolower = "optionsbar" Then
                                    _optionBar = _contactListView.controls(i).controls(j)
                                End If
                            End If
                        Next
                    End If

                End If
            Next

        End If


    End Sub
    ReadOnly Property Grid()
        Get
            Return _grid
        End Get
    End Property
    ReadOnly Property OptionBar() As ContactListOptionBar
        Get
            Return New ContactListOptionBar(_optionBar)
        End Get
    End Property

    Default ReadOnly Property ContextMenuItem(ByVal text As String) As MenuItem
        Get
            ' The guard stops the late-bound ContextMenu access when no grid was found.
            If _grid Is Nothing Then Return Nothing
            Return GetMenuItem(_grid.ContextMenu, text)
        End Get
    End Property
    Sub HideMenuItem(ByVal Text As String)
        modGeneral.TraceLog.Write("HideMenuItem")
        Dim mi, thisMenu As MenuItem
        If Not _grid Is Nothing Then
            modGeneral.TraceLog.Write("Trying to hide")
            ' thisMenu is also passed to GetMenuItem. If it is not Nothing after the call, it is
            ' hidden together with the matched item.
            mi = GetMenuItem(_grid.ContextMenu, Text, thisMenu)
            If Not mi Is Nothing Then
                mi.Visible = False
                If Not thisMenu Is Nothing Then
                    thisMenu.Visible = False
                End If
            Else
                modGeneral.TraceLog.Write("mi is nothing")
            End If
        Else
            modGeneral.TraceLog.Write("Grid is nothing")
        End If
    End Sub
End Class
