''' <summary>
''' An item the add-on puts on a host grid's context menu: its text, its tag (which the menu's popup
''' handler looks for), its name, the handler run when the menu pops up, its click handler and icon.
''' </summary>
Friend Class ContextMenuItem
    Private ReadOnly _item As MenuItem
    Private ReadOnly _popup As EventHandler
    Public ReadOnly Property Icon As Icon

    Sub New(text As String, tag As Object, name As String, popup As EventHandler, click As EventHandler, icon As Icon)
        _item = New MenuItem(text) With {.Tag = tag, .Name = name}
        If click IsNot Nothing Then AddHandler _item.Click, click
        _popup = popup
        Me.Icon = icon
    End Sub

    ''' <summary>Inserts the item at index (at the end when the menu is shorter); the popup handler
    ''' runs each time the menu opens.</summary>
    Public Sub AddToContextMenu(menu As ContextMenu, index As Integer)
        menu.MenuItems.Add(Math.Min(index, menu.MenuItems.Count), _item)
        If _popup IsNot Nothing Then AddHandler menu.Popup, _popup
    End Sub
End Class
