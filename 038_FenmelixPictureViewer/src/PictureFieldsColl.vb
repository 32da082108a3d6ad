''' <summary>
''' The picture fields a field viewer shows, by field name, in the order it shows them.
''' </summary>
Public Class PictureFieldsColl
    Inherits System.Collections.ObjectModel.Collection(Of String)
End Class
