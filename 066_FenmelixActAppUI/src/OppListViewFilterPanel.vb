' Wraps an opportunity list filter panel and finds its select-user button among the panel's direct
' child controls.
Imports System.Windows.Forms

Public Class OppListViewFilterPanel
    Dim _FilterPanel, _SelectUserButton As Control

    Public Sub New(ByVal pn As Control)
        _FilterPanel = pn
    End Sub

    ''' <summary>
    ''' The name match ignores case and the loop runs to the end, so the last matching child wins.
    ''' The result is cached only once something is found.
    ''' </summary>
    Public ReadOnly Property SelectUserButton() As Control
        Get
            If _SelectUserButton Is Nothing Then
                If Not _FilterPanel Is Nothing Then
                    For Each ctrl As Control In _FilterPanel.Controls
                        If ctrl.Name.ToLower = "selectUserButton".ToLower Then
                            _SelectUserButton = ctrl
                        End If
                    Next
                End If
            End If
            Return _SelectUserButton
        End Get
    End Property
End Class
