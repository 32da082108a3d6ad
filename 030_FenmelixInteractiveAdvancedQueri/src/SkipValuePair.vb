''' <summary>
''' Holds a value together with a Boolean flag named Skip.
''' </summary>
Public Class SkipValuePair
    Public Property Value() As Object
    Public Property Skip() As Boolean
End Class
