' Stand-in for the host's Act.UI.ActivityViews.TaskView: the task list view, whose page
' (TaskViewActivityTabPage) holds its grid and filter panel, below the view's toolbar.
Namespace Act.UI.ActivityViews
    Public Class TaskView
        Inherits ActView
        Implements ITaskView

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(New TaskViewActivityTabPage())
            ' The view's toolbar ("Task List Toolbar") above the page; a click on one of its buttons runs
            ' the command registered under the button's name.
            Dim toolbar As New DevComponents.DotNetBar.Bar With {.Name = "Task List Toolbar"}
            AddHandler toolbar.ItemClick, Sub(item, e) ActApplication.Instance?.RunCommand(CType(item, DevComponents.DotNetBar.BaseItem).Name)
            Dim dockSite As New DevComponents.DotNetBar.DockSite With {.Name = "barTopDockSite", .Dock = DockStyle.Top, .Height = 28}
            dockSite.Controls.Add(toolbar)
            Controls.Add(dockSite)
        End Sub
    End Class
End Namespace
