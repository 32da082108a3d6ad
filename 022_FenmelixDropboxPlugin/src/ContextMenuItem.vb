''' <summary>
''' An item the add-on puts on a host grid's context menu: its text ("-" for a separator), name, click
''' handler and icon, inserted at a place of the menu.
''' </summary>
Public Class ContextMenuItem
    Private ReadOnly _item As MenuItem
    Public ReadOnly Property Icon As Icon

    Sub New(text As String, shortcut As Object, name As String, popup As EventHandler, click As EventHandler, icon As Icon)
        _item = New MenuItem(text)
        _item.Name = name
        If text <> "-" AndAlso click IsNot Nothing Then AddHandler _item.Click, click
        Me.Icon = icon
    End Sub

    ''' <summary>Inserts the item at index (at the end when the menu is shorter); menuWithSeparator is
    ''' the host menu whose look the item takes.</summary>
    Public Sub AddToContextMenu(menu As ContextMenu, index As Integer, menuWithSeparator As ContextMenu)
        menu.MenuItems.Add(Math.Min(index, menu.MenuItems.Count), _item)
    End Sub
End Class
