' Stand-in for the host's Act.UI.ITaskView: marks the task list view.
Namespace Act.UI
    Public Interface ITaskView
        Inherits IView
    End Interface
End Namespace
