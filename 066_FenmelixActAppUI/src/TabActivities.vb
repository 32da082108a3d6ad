' Wraps the Activities tab page. TheGrid searches the page for its ActFlexGrid on every read, with
' no caching.
Imports Fenmelix.ACTExpo
Public Class TabActivities
    Private _Tab As TabPage

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    Public ReadOnly Property TheGrid() As Object 'As Act.Shared.Windows.Forms.ActFlexGrid
        Get
            Return ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
        End Get
    End Property
End Class
