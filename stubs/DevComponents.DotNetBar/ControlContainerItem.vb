' Stand-in for DevComponents.DotNetBar.ControlContainerItem: a bar item that holds a control (a
' WinForms ToolStripControlHost).
Namespace DevComponents.DotNetBar
    Public Class ControlContainerItem
        Inherits BaseItem

        Public Sub New(ByVal name As String, ByVal control As Control)
            MyBase.New(New ToolStripControlHost(control), name, control.Text)
        End Sub

        Public ReadOnly Property Control As Control
            Get
                Return CType(ToolStripItem, ToolStripControlHost).Control
            End Get
        End Property
    End Class
End Namespace
