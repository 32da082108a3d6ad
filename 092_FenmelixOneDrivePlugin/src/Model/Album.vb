' Folder subtype whose constant names the type value for albums.
Namespace Model
Public Class Album
    Inherits Folder

    Public Const AlbumType As String = "album"
End Class
End Namespace
