' Stand-in for DevComponents.DotNetBar.Bar: a toolbar (a WinForms ToolStrip) whose items are
' BaseItems; a click on one raises ItemClick.
Namespace DevComponents.DotNetBar
    Public Class Bar
        Inherits ToolStrip

        Public Shadows ReadOnly Property Items As SubItemsCollection

        ''' <summary>An item by its index (Items(i), as callers write it late-bound).</summary>
        Public Shadows ReadOnly Property Items(ByVal index As Integer) As BaseItem
            Get
                Return _Items(index)
            End Get
        End Property

        Public Event ItemClick As EventHandler

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            _Items = New SubItemsCollection(Me)
        End Sub

        Friend ReadOnly Property ShownItems As ToolStripItemCollection
            Get
                Return MyBase.Items
            End Get
        End Property

        Friend Sub OnItemClick(ByVal item As BaseItem)
            RaiseEvent ItemClick(item, EventArgs.Empty)
        End Sub

        ''' <summary>The item of this name, Nothing if none.</summary>
        Public Function GetItem(ByVal name As String) As BaseItem
            For i = 0 To _Items.Count - 1
                If _Items(i).Name = name Then Return _Items(i)
            Next
            Return Nothing
        End Function

        ''' <summary>Lays the bar out anew after its items changed.</summary>
        Public Sub RecalcSize()
            PerformLayout()
        End Sub

        ''' <summary>Raised when the bar is laid out anew after its items changed (RecalcLayout), for a
        ''' window that shows its items.</summary>
        Public Event LayoutRecalculated As EventHandler

        Public Sub RecalcLayout()
            PerformLayout()
            RaiseEvent LayoutRecalculated(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Lays the bar out anew; the size asked for is not kept.</summary>
        Public Sub SetSize(ByVal size As Size)
            PerformLayout()
        End Sub
    End Class
End Namespace
