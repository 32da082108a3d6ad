' Stand-in for the host's Act.UI.ActivityViews.TaskView: the task list view, whose page
' (TaskViewActivityTabPage) holds its grid and filter panel.
Namespace Act.UI.ActivityViews
    Public Class TaskView
        Inherits ActView
        Implements ITaskView

        Public Sub New()
            Dock = DockStyle.Fill
            Controls.Add(New TaskViewActivityTabPage())
        End Sub
    End Class
End Namespace
