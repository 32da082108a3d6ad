' Holds one image's height, width, Source string and Type string.
Namespace Model
Public Class Image

    Public Property Height As Long
    Public Property Width As Long
    Public Property Source As String
    Public Property Type As String

End Class
End Namespace
