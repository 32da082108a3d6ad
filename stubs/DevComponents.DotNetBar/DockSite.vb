' Stand-in for DevComponents.DotNetBar.DockSite: the strip of a view that holds its bars, a plain
' WinForms panel.
Namespace DevComponents.DotNetBar
    Public Class DockSite
        Inherits Panel
    End Class
End Namespace
