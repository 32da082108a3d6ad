' Stand-in for the host's Act.Framework.MutableEntities.StringSizeAttribute: the number of characters
' (Size) a text field holds, among the field descriptor's Attributes.
Namespace Act.Framework.MutableEntities
    Public Class StringSizeAttribute
        Inherits Attribute

        Public ReadOnly Property Size As Integer

        Public Sub New(ByVal size As Integer)
            Me.Size = size
        End Sub
    End Class
End Namespace
