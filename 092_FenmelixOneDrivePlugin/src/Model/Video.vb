' Video metadata, meaning dimensions, duration, bit rate and a picture string, added to the
' inherited File.
Namespace Model
Public Class Video
    Inherits File

    Public Property Height As Int64
    Public Property Width As Int64
    Public Property Picture As String
    Public Property Duration As Int64

    Public Property BitRate As Int64


End Class
End Namespace
