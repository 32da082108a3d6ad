' Stand-in for the host's Act.Shared.ComponentModel.CustomControlAttribute: marks a control that the
' host (here the launcher in stubs/ActHost) may place on a record layout.
Namespace Act.Shared.ComponentModel
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public Class CustomControlAttribute
        Inherits Attribute

        Public ReadOnly Property IsCustomControl As Boolean

        Public Sub New(ByVal isCustomControl As Boolean)
            Me.IsCustomControl = isCustomControl
        End Sub
    End Class
End Namespace
