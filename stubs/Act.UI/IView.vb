' Stand-in for the host's Act.UI.IView: a view of the main window (ActApplication.CurrentView).
Namespace Act.UI
    Public Interface IView
        ''' <summary>The view's title as the view bar shows it, e.g. "Contact Detail".</summary>
        ReadOnly Property InterfaceDisplayName As String
    End Interface
End Namespace
