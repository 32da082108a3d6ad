' Part of the stand-in for the host's record layouts: the common part of the yes/no field controls
' (ContactCheckBox, CompanyCheckBox, GroupCheckBox), a check box bound to a field.
Namespace Act.Framework.ComponentModel
    Public MustInherit Class LayoutCheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements IUpdateableComponent

        Public ReadOnly Property CurrentBinder As FieldControlBinding

        Protected Sub New(ByVal field As DBFieldDescriptor)
            _CurrentBinder = New FieldControlBinding(Me, field, Sub(v) Checked = If(v Is Nothing, False, CBool(v)), Function() Checked)
        End Sub

        Public ReadOnly Property FieldDescriptor As DBFieldDescriptor
            Get
                Return CurrentBinder.Field
            End Get
        End Property

        Public Sub UpdateValue() Implements IUpdateableComponent.UpdateValue
            CurrentBinder.UpdateValue()
        End Sub
    End Class
End Namespace
