' Holds a single Link string, with no other data or behaviour.
Namespace Model
Public Class SharedLink
    Public Property Link As String
End Class
End Namespace
