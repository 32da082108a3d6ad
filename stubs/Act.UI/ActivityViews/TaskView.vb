' Stand-in for the host's Act.UI.ActivityViews.TaskView: the task list view, its filter panel
' "filterPanel" (a tool strip with the button "selectUserButton" that picks whose tasks show) above
' its grid.
Namespace Act.UI.ActivityViews
    Public Class TaskView
        Inherits ActView
        Implements ITaskView

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(New Act.Shared.Windows.Forms.ActFlexGrid With {.Name = "grid", .Dock = DockStyle.Fill, .ReadOnly = True})
            Dim filterPanel As New Panel With {.Name = "filterPanel", .Dock = DockStyle.Top, .Height = 28}
            Dim strip As New ToolStrip With {.Name = "filterToolStrip"}
            strip.Items.Add(New ToolStripButton("Select Users...") With {.Name = "selectUserButton"})
            filterPanel.Controls.Add(strip)
            Controls.Add(filterPanel)
        End Sub
    End Class
End Namespace
