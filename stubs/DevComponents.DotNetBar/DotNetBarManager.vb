' Stand-in for DevComponents.DotNetBar.DotNetBarManager: the items of a window's bars and menus, each
' under the name of its category.
Namespace DevComponents.DotNetBar
    Public Class DotNetBarManager
        Public ReadOnly Property Items As New SubItemsCollection(Nothing)
    End Class
End Namespace
