' Stand-in for DevComponents.DotNetBar.ButtonItem: a toolbar button (a WinForms ToolStripButton).
Namespace DevComponents.DotNetBar
    Public Class ButtonItem
        Inherits BaseItem

        Private _Icon As Icon

        Public Sub New(ByVal name As String, ByVal text As String)
            MyBase.New(New ToolStripButton(), name, text)
        End Sub

        Public Property Icon As Icon
            Get
                Return _Icon
            End Get
            Set(ByVal value As Icon)
                _Icon = value
                ToolStripItem.Image = If(value Is Nothing, Nothing, value.ToBitmap())
            End Set
        End Property
    End Class
End Namespace
