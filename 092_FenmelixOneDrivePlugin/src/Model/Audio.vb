' Holds audio metadata (duration, title, artist, album, genre and a picture string) on top of
' File.
Namespace Model
Public Class Audio
    Inherits File

    Public Property Picture As String

    Public Property Duration As Long
    Public Property Title As String
    Public Property Artist As String
    Public Property Album As String
    Public Property Album_Artist As String
    Public Property Genre As String
End Class
End Namespace
