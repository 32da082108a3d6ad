' Stand-in for the host's Act.UI.TabPage.ActTabPage: a system tab of a detail view (notes, history,
' ...). As in the host, the tab's grid and its tool strip sit on the tab's own page control, which
' fills the tab: two levels below the tab page.
Namespace Act.UI.TabPage
    Public Class ActTabPage
        Inherits System.Windows.Forms.TabPage

        Public Sub New(ByVal name As String, ByVal text As String)
            MyBase.New(text)
            Me.Name = name
            Dim page As New UserControl With {.Dock = DockStyle.Fill}
            page.Controls.Add(New Act.Shared.Windows.Forms.ActFlexGrid With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True})
            page.Controls.Add(New ToolStrip With {.Name = "toolStrip"})
            Controls.Add(page)
        End Sub
    End Class
End Namespace
