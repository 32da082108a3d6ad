' Stand-in for the host's Act.Shared.ComponentModel.LayoutSingletonComponentAttribute: marks a layout
' control of which a layout holds one at most.
Namespace Act.Shared.ComponentModel
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public Class LayoutSingletonComponentAttribute
        Inherits Attribute
    End Class
End Namespace
