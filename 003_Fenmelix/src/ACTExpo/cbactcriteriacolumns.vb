' Declares an empty class with no members in this namespace.
Namespace ACTExpo
Public Class cbactcriteriacolumns

End Class
End Namespace
