' Wraps the History tab page and gives its ActFlexGrid and ToolStrip. Each property runs a new
' type-name search of the page on every read, so results follow the page's current controls.
Imports Fenmelix.ACTExpo
Public Class TabHistory
    Private _Tab As TabPage

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    Public ReadOnly Property TheGrid() As Object ' Act.Shared.Windows.Forms.ActFlexGrid
        Get
            Return ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
        End Get
    End Property

    Public ReadOnly Property Toolstrip() As ToolStrip
        Get
            Dim objTS As ToolStrip

            objTS = ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)
            Return objTS
        End Get
    End Property
End Class
