' Wraps the Contacts tab page and exposes the ActFlexGrid and ToolStrip found inside it. Both are
' searched for again on every read rather than cached.
Imports Fenmelix.ACTExpo
Public Class TabContacts
    Private _Tab As TabPage

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    Public ReadOnly Property TheGrid() As Object
        Get
            Return ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
        End Get
    End Property

    Public ReadOnly Property Toolstrip() As ToolStrip
        Get
            Return ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)
        End Get
    End Property
End Class
