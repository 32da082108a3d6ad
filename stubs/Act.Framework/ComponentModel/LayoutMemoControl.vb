' Part of the stand-in for the host's record layouts: the common part of the memo field controls
' (ContactMemoControl, CompanyMemoControl, GroupMemoControl), a multi-line text box bound to a field.
Namespace Act.Framework.ComponentModel
    Public MustInherit Class LayoutMemoControl
        Inherits System.Windows.Forms.TextBox
        Implements IUpdateableComponent

        Public ReadOnly Property Binding As FieldControlBinding

        Protected Sub New(ByVal field As DBFieldDescriptor)
            Multiline = True
            Height = 48
            _Binding = New FieldControlBinding(Me, field, Sub(v) Text = CStr(If(v, "")), Function() Text)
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
