''' <summary>
''' Declares a class that holds no members and adds no behaviour.
''' </summary>
Public Class LayoutDesigner


End Class
