' Stand-in for the host's Act.UI.Explorer: the main window's command bars (menus and toolbars).
Namespace Act.UI
    Public Class Explorer
        Public ReadOnly Property CommandBarCollection As New Core.CommandBarCollection()
    End Class
End Namespace
