' Finds the navigation bar panel among the host application's top-level panels by lowercased name,
' then the layout control inside it, for callers to reach through LayoutDropdown. Either field
' stays Nothing when no control with that name exists.
Imports System.Windows.Forms

Public Class NavigationBarPanel
    Private _ACTAPP As Act.UI.ActApplication
    Private _NavBarPanel As Object
    Private _LayoutDropdown As Object

    Public Sub New(ACTAPP As Act.UI.ActApplication)
        _ACTAPP = ACTAPP
        For i As Integer = 0 To _ACTAPP.Controls.Count - 1
            If TypeOf (_ACTAPP.Controls(i)) Is Panel Then
                If _ACTAPP.Controls(i).Name.ToLower = "navigationbarpanel" Then
                    _NavBarPanel = _ACTAPP.Controls(i)
                    Exit For
                End If
            End If
        Next
        If _NavBarPanel IsNot Nothing Then
            For i As Integer = 0 To _NavBarPanel.Controls.Count - 1
                ' Any control named panellayout matches regardless of type. The loop does not
                ' stop, so the last one wins.
                If _NavBarPanel.Controls(i).Name.ToLower = "panellayout" Then
                    _LayoutDropdown = _NavBarPanel.Controls(i)
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property LayoutDropdown() As Object
        Get
            Return _LayoutDropdown
        End Get
    End Property
End Class
