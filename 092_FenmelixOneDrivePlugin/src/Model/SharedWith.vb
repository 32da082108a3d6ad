' Holds a single Access string, with no other data or behaviour.
Namespace Model
Public Class SharedWith
    Public Property Access As String
End Class
End Namespace
