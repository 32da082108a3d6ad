' Holds the Lattitude and Longitude coordinates as Double values.
Namespace Model
Public Class Location
    Public Property Lattitude As Double
    Public Property Longitude As Double
End Class
End Namespace
