' Stand-in for the host's Act.UI.IPlugin: what the host calls on a plug-in it loads.
Namespace Act.UI
    Public Interface IPlugin
        Sub OnLoad(ByVal application As ActApplication)
        Sub OnUnLoad()
    End Interface
End Namespace
