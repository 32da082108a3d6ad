' Stand-in for the host's command bar control collection (CommandBar.ControlCollection): items in
' order; Item(urn) finds an item at any depth.
Namespace Act.UI.Core
    Public Class CommandBarControlCollection
        Implements IEnumerable(Of CommandBarControl)

        Private ReadOnly Items As New List(Of CommandBarControl)
        Public Event Changed As EventHandler

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As CommandBarControl
            Get
                Return Items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal urn As String) As CommandBarControl
            Get
                For Each c In Items
                    If String.Equals(c.Urn, urn, StringComparison.OrdinalIgnoreCase) Then Return c
                    Dim inner = c.SubItems(urn)
                    If inner IsNot Nothing Then Return inner
                Next
                Return Nothing
            End Get
        End Property

        Public Sub Add(ByVal control As CommandBarControl)
            Items.Add(control)
            AddHandler control.Changed, AddressOf OnItemChanged
            OnItemChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub Remove(ByVal control As CommandBarControl)
            If Items.Remove(control) Then
                RemoveHandler control.Changed, AddressOf OnItemChanged
                OnItemChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub OnItemChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of CommandBarControl) Implements IEnumerable(Of CommandBarControl).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class
End Namespace
