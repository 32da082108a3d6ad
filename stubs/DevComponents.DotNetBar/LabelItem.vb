' Stand-in for DevComponents.DotNetBar.LabelItem: a text on a bar (a WinForms ToolStripLabel).
Namespace DevComponents.DotNetBar
    Public Class LabelItem
        Inherits BaseItem

        Public Sub New()
            Me.New("", "")
        End Sub

        Public Sub New(ByVal name As String, ByVal text As String)
            MyBase.New(New ToolStripLabel(), name, text)
        End Sub

        Public Property Font As Font
            Get
                Return ToolStripItem.Font
            End Get
            Set(ByVal value As Font)
                ToolStripItem.Font = value
            End Set
        End Property

        ''' <summary>The look of the label (drawn as a plain WinForms label in every style).</summary>
        Public Property Style As eDotNetBarStyle

        ''' <summary>A new label with this one's name, text, tooltip and font.</summary>
        Public Function Clone() As LabelItem
            Return New LabelItem(Name, Text) With {.Tooltip = Tooltip, .Font = Font}
        End Function
    End Class
End Namespace
