' Stand-in for the host's Act.Framework.Database.LengthAttribute: the number of characters a text
' field holds, set on a field definition before it is saved.
Namespace Act.Framework.Database
    Public Class LengthAttribute
        Inherits Attribute

        Public ReadOnly Property Length As Integer

        Public Sub New(ByVal length As Integer)
            Me.Length = length
        End Sub
    End Class
End Namespace
