' Stand-in for the host's Act.UI.Core.ViewBar: the bar above the current view; its panel "panel2"
' holds the CommandBarLabel with the view's title.
Namespace Act.UI.Core
    Public Class ViewBar
        Inherits UserControl

        Private ReadOnly Title As New CommandBarLabel With {.Name = "TitleLabel", .AutoSize = True}

        Public Sub New()
            Dock = DockStyle.Top
            Height = 24
            Dim panel2 As New Panel With {.Name = "panel2", .Dock = DockStyle.Fill}
            panel2.Controls.Add(Title)
            Controls.Add(panel2)
        End Sub

        ''' <summary>Shows the title of a view.</summary>
        Friend Sub ShowTitle(ByVal text As String)
            Title.Text = text
        End Sub
    End Class
End Namespace
