''' <summary>
''' A grid of a view with the tool strip beside it (Nothing where there is none), under the name of
''' the tab page or view that holds them.
''' </summary>
Public Class GridToolStripPair
    Private _Name As String
    Private _Grid As Act.Shared.Windows.Forms.ActFlexGrid
    Private _Toolstrip As ToolStrip

    Public Sub New(ByVal Name As String, ByVal Grid As Act.Shared.Windows.Forms.ActFlexGrid, ByVal Toolstrip As ToolStrip)
        _Name = Name
        _Grid = Grid
        _Toolstrip = Toolstrip
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property

    Public ReadOnly Property Grid() As Act.Shared.Windows.Forms.ActFlexGrid
        Get
            Return _Grid
        End Get
    End Property

    Public ReadOnly Property Toolstrip() As ToolStrip
        Get
            Return _Toolstrip
        End Get
    End Property
End Class
