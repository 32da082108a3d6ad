' Part of the stand-in for the host's record layouts: the common part of the yes/no field controls
' (ContactCheckBox, CompanyCheckBox, GroupCheckBox), a check box bound to a field.
Namespace Act.Framework.ComponentModel
    Public MustInherit Class LayoutCheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements IUpdateableComponent

        Public ReadOnly Property Binding As FieldControlBinding

        Protected Sub New(ByVal field As DBFieldDescriptor)
            _Binding = New FieldControlBinding(Me, field, Sub(v) Checked = If(v Is Nothing, False, CBool(v)), Function() Checked)
        End Sub

        Public ReadOnly Property FieldDescriptor As DBFieldDescriptor
            Get
                Return Binding.Field
            End Get
        End Property

        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
            Binding.UpdateValue()
        End Sub
    End Class
End Namespace
