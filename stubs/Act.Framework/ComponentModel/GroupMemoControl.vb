' Stand-in for the host's Act.Framework.ComponentModel.GroupMemoControl: the memo field control of a group layout.
Namespace Act.Framework.ComponentModel
    Public Class GroupMemoControl
        Inherits LayoutMemoControl

        Public Sub New(ByVal field As Groups.GroupFieldDescriptor)
            MyBase.New(field)
        End Sub

        Public ReadOnly Property GroupFieldDescriptor As Groups.GroupFieldDescriptor
            Get
                Return CType(FieldDescriptor, Groups.GroupFieldDescriptor)
            End Get
        End Property
    End Class
End Namespace
