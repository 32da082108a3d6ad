' Stand-in for the host's Act.UI.TabPage.ActTabControl: the tab control "Tabs" of a detail view.
Namespace Act.UI.TabPage
    Public Class ActTabControl
        Inherits System.Windows.Forms.TabControl
    End Class
End Namespace
