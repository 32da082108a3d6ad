' Forwards every member to ItemsBase, a ComboBox's item collection, so ComboBoxItem entries can be
' managed through one object, and raises UpdateItems after each add, insert, remove or clear.
' ItemsBase must be assigned before any member is used; until then each call fails with
' NullReferenceException. The shadowed Count, Clear and RemoveAt act on ItemsBase, not on the
' CollectionBase inner list.
Imports System.Windows.Forms
Imports System
Imports System.Collections.Generic

Namespace ACTExpo.Controls
Public Class ComboCollection(Of TComboBoxItem)
    Inherits System.Collections.CollectionBase

    ' Methods
    Public Sub New()
    End Sub

    ' Events
    Public Event UpdateItems(ByVal sender As Object, ByVal e As EventArgs)

    ' Properties
    Public Property [ItemsBase]() As System.Windows.Forms.ComboBox.ObjectCollection

    ''' <summary>
    ''' Stored objects are cast back to ComboBoxItem, so an entry of another type placed in the
    ''' combo box directly makes the getter throw; the setter raises no UpdateItems.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As ComboBoxItem
        Get
            Return CType(ItemsBase.Item(index), ComboBoxItem)
        End Get
        Set(ByVal value As ComboBoxItem)
            ItemsBase.Item(index) = value
        End Set
    End Property

    ' Methods
    Public Function Add(ByVal value As ComboBoxItem) As Integer
        Dim index As Integer = ItemsBase.Add(value)
        ' Handlers receive Nothing as the EventArgs and must not read it.
        RaiseEvent UpdateItems(Me, Nothing)
        Return index
    End Function

    Public Function IndexOf(ByVal value As ComboBoxItem) As Integer
        Return ItemsBase.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As ComboBoxItem)
        ItemsBase.Insert(index, value)
        RaiseEvent UpdateItems(Me, Nothing)
    End Sub

    Public Sub Remove(ByVal value As ComboBoxItem)
        ItemsBase.Remove(value)
        RaiseEvent UpdateItems(Me, Nothing)
    End Sub

    Public Function Contains(ByVal value As ComboBoxItem) As Boolean
        Return ItemsBase.Contains(value)
    End Function

    Public Shadows ReadOnly Property Count() As Integer
        Get
            Return ItemsBase.Count
        End Get
    End Property

    Public Shadows Sub Clear()
        ItemsBase.Clear()
        RaiseEvent UpdateItems(Me, Nothing)
    End Sub

    Public Shadows Sub RemoveAt(ByVal index As Integer)
        ItemsBase.RemoveAt(index)
        RaiseEvent UpdateItems(Me, Nothing)
    End Sub

End Class
End Namespace
