' Stand-in for the host's Act.Framework.ComponentModel.Design.ControlDesigner: the plain designer of a
' layout control that needs no verbs of its own (a LayoutControlDesigner).
Namespace Act.Framework.ComponentModel.Design
    Public Class ControlDesigner
        Inherits Act.Shared.ComponentModel.LayoutControlDesigner
    End Class
End Namespace
