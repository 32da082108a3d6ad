' Wraps the Library tab page in the same way as the other tab wrappers. Its ActFlexGrid and
' ToolStrip are found by type name inside the page, again on each read.
Imports Fenmelix.ACTExpo
Public Class TabLibrary
    Private _Tab As TabPage

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    Public ReadOnly Property TheGrid() As Object ' act.shared.windows.forms.ActFlexGrid
        Get
            Return ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
        End Get
    End Property

    Public ReadOnly Property ToolStrip() As ToolStrip
        Get
            Dim TS As ToolStrip

            TS = ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)
            Return TS
        End Get
    End Property
End Class
