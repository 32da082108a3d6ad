' Stand-in for DevComponents.DotNetBar.ControlContainerItem: a bar item that holds a control (a
' WinForms ToolStripControlHost).
Namespace DevComponents.DotNetBar
    Public Class ControlContainerItem
        Inherits BaseItem

        Public Sub New(ByVal name As String, ByVal control As Control)
            MyBase.New(New ToolStripControlHost(control), name, control.Text)
        End Sub

        ''' <summary>An item whose control is set afterwards (held in a panel of its size).</summary>
        Public Sub New()
            Me.New("", New Panel() With {.Margin = Padding.Empty})
        End Sub

        Public Property Control As Control
            Get
                Dim shown = CType(ToolStripItem, ToolStripControlHost).Control
                Return If(TypeOf shown Is Panel AndAlso shown.Controls.Count = 1, shown.Controls(0), shown)
            End Get
            Set(ByVal value As Control)
                Dim holder = CType(ToolStripItem, ToolStripControlHost).Control
                holder.Controls.Clear()
                holder.Size = value.Size
                AddHandler value.SizeChanged, Sub() holder.Size = value.Size
                holder.Controls.Add(value)
            End Set
        End Property
    End Class
End Namespace
