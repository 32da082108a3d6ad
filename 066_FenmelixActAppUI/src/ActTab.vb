Imports Fenmelix.ACTExpo

''' <summary>
''' Wraps a system tab page of a detail view. Its grid and toolstrip are found by type name on first
''' access and kept after that.
''' </summary>
Public Class ActTab
    Private _Tab As TabPage
    Private _Grid As Object
    Private _Toolstrip As ToolStrip

    Public Sub New(ByVal Tab As TabPage)
        _Tab = Tab
    End Sub

    Public ReadOnly Property TheGrid() As Object ' Act.Shared.Windows.Forms.ActFlexGrid
        Get
            If _Grid Is Nothing Then _Grid = ACTExpo.SearchLayout.ControlByType("Act.Shared.Windows.Forms.ActFlexGrid", _Tab)
            Return _Grid
        End Get
    End Property

    Public ReadOnly Property Toolstrip() As ToolStrip
        Get
            If _Toolstrip Is Nothing Then _Toolstrip = ACTExpo.SearchLayout.ControlByType("System.Windows.Forms.ToolStrip", _Tab)
            Return _Toolstrip
        End Get
    End Property
End Class
