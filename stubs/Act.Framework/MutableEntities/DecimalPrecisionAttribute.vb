' Stand-in for the host's Act.Framework.MutableEntities.DecimalPrecisionAttribute: the number of
' decimals (Right) of a numeric field, among the field descriptor's Attributes.
Namespace Act.Framework.MutableEntities
    Public Class DecimalPrecisionAttribute
        Inherits Attribute

        Public ReadOnly Property Right As Integer
        ''' <summary>The digits the field holds left of the point, 0 for no limit.</summary>
        Public Property Left As Integer

        Public Sub New(ByVal right As Integer)
            Me.Right = right
        End Sub
    End Class
End Namespace
