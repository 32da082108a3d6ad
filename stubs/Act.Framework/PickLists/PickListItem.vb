' Stand-in for the host's Act.Framework.PickLists.PickListItem: one entry of a drop-down list. The
' stand-in's PickList keeps its entries as their values, and each value reads as an item.
Namespace Act.Framework.PickLists
    Public Class PickListItem
        Public ReadOnly Property Value As String
        ''' <summary>Its description; the data file's lists hold none.</summary>
        Public ReadOnly Property Description As String = ""

        Public Sub New(ByVal value As String)
            Me.Value = value
        End Sub

        Public Shared Widening Operator CType(ByVal value As String) As PickListItem
            Return New PickListItem(value)
        End Operator

        Public Overrides Function ToString() As String
            Return Value
        End Function
    End Class
End Namespace
