' Stand-in for DevComponents.DotNetBar.SubItemsCollection: the items of a bar, kept in step with
' the WinForms items the bar shows (the sub-items of an item, or a manager's items: kept without a bar).
Namespace DevComponents.DotNetBar
    Public Class SubItemsCollection
        Private ReadOnly Owner As Bar
        Private ReadOnly List As New List(Of BaseItem)

        Friend Sub New(ByVal owner As Bar)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As BaseItem
            Get
                Return List(index)
            End Get
        End Property

        ''' <summary>The item of this name, Nothing if none.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As BaseItem
            Get
                Return List.FirstOrDefault(Function(i) i.Name = name)
            End Get
        End Property

        Public Function Add(ByVal item As BaseItem) As Integer
            Return Add(item, List.Count)
        End Function

        ''' <summary>Inserts the item at the position; a position past the end appends it.</summary>
        Public Function Add(ByVal item As BaseItem, ByVal position As Integer) As Integer
            position = Math.Min(position, List.Count)
            List.Insert(position, item)
            If Owner IsNot Nothing Then Owner.ShownItems.Insert(position, item.ToolStripItem)
            Return position
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            Remove(List(index))
        End Sub

        ''' <summary>Inserts the item at the position (past the end or negative: at the end).</summary>
        Public Sub Insert(ByVal position As Integer, ByVal item As BaseItem)
            Add(item, If(position < 0, List.Count, position))
        End Sub

        ''' <summary>Removes the item of this name, if there is one.</summary>
        Public Sub Remove(ByVal name As String)
            If Item(name) IsNot Nothing Then Remove(Item(name))
        End Sub

        Public Sub Remove(ByVal item As BaseItem)
            If List.Remove(item) AndAlso Owner IsNot Nothing Then Owner.ShownItems.Remove(item.ToolStripItem)
        End Sub
    End Class
End Namespace
