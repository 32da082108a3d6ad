' Stand-in for the host's Act.Shared.ComponentModel.TabableAttribute: whether the layout's tab order
' stops on the control.
Namespace Act.Shared.ComponentModel
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public Class TabableAttribute
        Inherits Attribute

        Public ReadOnly Property Tabable As Boolean

        Public Sub New(ByVal tabable As Boolean)
            Me.Tabable = tabable
        End Sub
    End Class
End Namespace
