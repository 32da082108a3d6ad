' File subtype carrying photo size, a list of Image entries, When_Taken text and Location.
Namespace Model
Public Class Photo
    Inherits File

    Public Property Height As Long
    Public Property Width As Long
    Public Property Images As List(Of Image)
    Public Property When_Taken As String
    Public Property Location As Location
End Class
End Namespace
