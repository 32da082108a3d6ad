' Stand-in for the host's Act.Framework.FieldSizeException: a field set to a text longer than its size
' keeps what the size allows and the setter raises this (DBFieldDescriptor.SetValue).
Namespace Act.Framework
    Public Class FieldSizeException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
