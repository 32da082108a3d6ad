Imports Act.Shared.ComponentModel

Namespace CustomComponent

    ''' <summary>
    ''' Layout designer of the PictureViewer; names the record types of the layouts it can sit on
    ''' (the control's LayoutType, stored with the layout).
    ''' </summary>
    Public Class MyControlDesigner
        Inherits LayoutControlDesigner

        Public Enum LayoutType
            Unknown
            Contact
            Company
            Group
        End Enum
    End Class

End Namespace
