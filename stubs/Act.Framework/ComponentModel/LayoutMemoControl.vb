' Part of the stand-in for the host's record layouts: the common part of the memo field controls
' (ContactMemoControl, CompanyMemoControl, GroupMemoControl), a multi-line text box bound to a field.
Namespace Act.Framework.ComponentModel
    Public MustInherit Class LayoutMemoControl
        Inherits System.Windows.Forms.TextBox
        Implements IUpdateableComponent

        Public ReadOnly Property CurrentBinder As FieldControlBinding

        Protected Sub New(ByVal field As DBFieldDescriptor)
            Multiline = True
            Height = 48
            _CurrentBinder = New FieldControlBinding(Me, field, Sub(v) Text = CStr(If(v, "")), Function() Text)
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
