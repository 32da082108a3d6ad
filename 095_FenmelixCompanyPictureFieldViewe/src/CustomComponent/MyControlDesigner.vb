Imports Act.Shared.ComponentModel

Namespace CustomComponent

    ''' <summary>
    ''' Layout designer of the CompanyPictureFieldViewer: the control asks for its picture fields
    ''' itself when first drawn (and again when EditMode is set in the property grid).
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner
    End Class

End Namespace
