' Holds a name and an id, both plain strings, with no logic.
Namespace Model
Public Class From
    Public Property Name As String
    Public Property Id As String
End Class
End Namespace
