''' <summary>
''' The layout-type chooser under the name the packs' designers ask for: 003's FormChooseLayoutType.
''' </summary>
Public Class FormChooseLayoutType
    Inherits ACTExpo.FormChooseLayoutType
End Class
