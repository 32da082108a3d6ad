' Holds a late-bound side bar supplied by the caller. It exposes the side bar's first panel
' sub-items and its context menu entries, using the same GetMenuItem lookup and hide logic as the
' group list view.
Imports System.Windows.Forms

Public Class NavBar
    Private _sb As Object
    Sub New(ViewBar As Object)
        _sb = ViewBar
    End Sub
    Public ReadOnly Property SideBar As Object
        Get
            Return _sb
        End Get
    End Property
    Public ReadOnly Property SubItems As Object
        Get
            Try
                ' Any exception is swallowed, so SubItems returns Nothing when the side bar is
                ' Nothing or has no panels.
                Return _sb.Panels(0).SubItems
            Catch ex As Exception
                'This happens if we have assigned a sidebar to the sidebar control panel (the sidebar auto-expands with error)
            End Try
        End Get
    End Property

    Default Public ReadOnly Property ContextMenuItem(text As String) As System.Windows.Forms.MenuItem
        Get
            If _sb IsNot Nothing Then
                ' Returns Nothing when no side bar was given.
                Return GetMenuItem(_sb.ContextMenu, text)
            End If
        End Get
    End Property
    Public Sub HideMenuItem(ByVal Text As String)
        If _sb IsNot Nothing Then
            Dim menu As MenuItem
            Dim parentMenu As MenuItem
            menu = GetMenuItem(_sb.ContextMenu, Text, parentMenu)
            If Not menu Is Nothing Then
                menu.Visible = False
                If Not parentMenu Is Nothing Then
                    parentMenu.Visible = False
                End If
            End If
        End If
    End Sub
End Class
