' Stand-in for the host's Act.UI.TabPage.ActTabPage: a system tab of a detail view (notes, history,
' ...), holding the tab's grid and its tool strip.
Namespace Act.UI.TabPage
    Public Class ActTabPage
        Inherits System.Windows.Forms.TabPage

        Public Sub New(ByVal name As String, ByVal text As String)
            MyBase.New(text)
            Me.Name = name
            Controls.Add(New Act.Shared.Windows.Forms.ActFlexGrid With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True})
            Controls.Add(New ToolStrip With {.Name = "toolStrip"})
        End Sub
    End Class
End Namespace
