' Stand-in for the host's Act.Framework.ComponentModel.GroupCheckBox: the yes/no field control of a group layout.
Namespace Act.Framework.ComponentModel
    Public Class GroupCheckBox
        Inherits LayoutCheckBox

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
